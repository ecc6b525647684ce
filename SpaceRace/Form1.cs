using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Assignment4
{
    public partial class Form1 : Form
    {
        #region Member Variables

        #region Attributes that can be changed to control level properties

        private static readonly int START_LIVES = 3;
        private static readonly int LEVEL_LENGTH_SECONDS = 30;
        private static readonly int START_OBSTACLES = 5;
        private static readonly int STARS_QUANTITY = 500;
        private static readonly int START_LEVEL = 1;
        private static readonly bool SHOW_DANGERZONES = false;

        #endregion

        //level check true is in a level, false not in a level
        private bool levelRunning = false;
        private bool gameStart = false;
        private bool gameOver = false;
        private bool levelRestart = false;
        private bool levelUp = false;

        private bool crash = false;

        //Initialize Player and Obstacle Objects and Timers to setu up level environment
        private Ship ship;
        private Random random = new Random();

        //Initialize Star HashSet and add stars to the starfield
        private HashSet<Star> stars = new HashSet<Star>();
        private HashSet<Obstacle> obstacles = new HashSet<Obstacle>();

        //Initialize the levels
        private int obstacleQuantity = START_OBSTACLES;
        private int secondsRemaining = LEVEL_LENGTH_SECONDS;
        private int livesRemaining = START_LIVES;
        private int level = START_LEVEL;



        #endregion

        #region Public Methods

        //Designer provided method
        public Form1()
        {
            InitializeComponent();
        }

        //Sets window state to maximized, fills the starfield and starts the movement timer
        private void Form1_Load(object sender, EventArgs e)
        {
            // Maximize first, because the stars below are spread using the DisplayRectangle read
            // after this. The screen's working area is taken at once, as a maximised form may be
            // resized only later.
            this.WindowState = FormWindowState.Maximized;
            this.Bounds = Screen.FromControl(this).WorkingArea;

            for(int i = 0; i < STARS_QUANTITY; i++)
            {
                // Initial stars are placed across the visible area so the screen is full from the
                // start.
                this.stars.Add(new Star(this.DisplayRectangle, random, true));
            }
            
            // Only the movement timer starts here, so the starfield scrolls on the welcome screen
            // before any level.
            this.movementTimer.Start();
        }

        //Draws the stars, the ship and obstacles while a level runs, and the text for the current game state
        private void Form1_Paint(object sender, PaintEventArgs e)
        {
            foreach (Star star in this.stars)
            {
                star.Draw(e.Graphics);
            }

            if (levelRunning)
            {
                this.ship.Draw(e.Graphics);

                foreach (Obstacle obstacle in obstacles)
                {
                    obstacle.Draw(e.Graphics, SHOW_DANGERZONES);
                }
                // Collisions are checked once per repaint, and repaints come from the Invalidate
                // at the end of every movement tick. This call follows the drawing loop because it
                // can end the level and replace the obstacle set.
                CheckForCollisions();
            }

            // gameStart is never set back to false, so the welcome text shows only before the
            // first level.
            if (!gameStart)
            {
                DisplayWelcome(e.Graphics);
                DisplayPressSpaceToStart(e.Graphics);
            }
            else
            {
                DisplaySecondsRemaining(e.Graphics);
                DisplayLivesRemaining(e.Graphics);
                DisplayLevel(e.Graphics);
            }

            if (gameOver)
            {
                DisplayGameOver(e.Graphics);
                DisplayPressSpaceToStart(e.Graphics);
            }

            if (levelRestart)
            {
                DisplayLostLife(e.Graphics);
                DisplayPressSpaceToStart(e.Graphics);

            }

            if (levelUp)
            {
                DisplayLevelUp(e.Graphics);
                DisplayPressSpaceToStart(e.Graphics);
            }
        }

        //Calls move for objects in play and calls this.Invalidate to paint new state
        private void movementTimer_Tick(object sender, EventArgs e)
        {
            foreach (Star star in stars)
                star.Move();

            // Each star removed is then replaced, which keeps the starfield at STARS_QUANTITY stars.
            int starsGone = stars.RemoveWhere(StarOutOfBounds);
            for (int i = 0; i < starsGone; i++)
                this.stars.Add(new Star(this.DisplayRectangle, random, false));

            foreach (Obstacle obstacle in obstacles)
                obstacle.Move();

            // Outside a level the set is empty, so this does nothing. During a level each obstacle
            // that leaves is replaced, keeping the count at obstacleQuantity. Replacements use the
            // current level, so they get that level's speed range.
            int obstaclesGone = obstacles.RemoveWhere(ObstacleOutOfBounds);
            for (int i = 0; i < obstaclesGone; i++)
                this.obstacles.Add(new Obstacle(this.DisplayRectangle, random, level));

            Invalidate();
        }

        //WASD movement for ship, space starts a level and escape stops it
        private void Form1_KeyDown(object sender, KeyEventArgs e)
        {
            // The ship is null only until Space first starts a level, so movement keys are ignored
            // before then.
            if (ship == null && e.KeyCode != Keys.Space && e.KeyCode != Keys.Escape)
                return;

            switch (e.KeyCode)
            {
                case Keys.Space:
                    // A running level goes on: Space starts a level only when none runs.
                    if (levelRunning)
                        break;
                    StartLevel();
                    // Overlays are cleared after StartLevel so the next paint shows only the
                    // running level.
                    levelRestart = false;
                    levelUp = false;
                    break;

                case Keys.Escape:
                    // Escape ends the level without a crash, so no life is lost.
                    StopLevel();
                    break;

                case Keys.W: //UP
                    ship.Move(Ship.Direction.Up);
                    break;

                case Keys.A: //LEFT
                    ship.Move(Ship.Direction.Left);
                    break;

                case Keys.S: //Down
                    ship.Move(Ship.Direction.Down);
                    break;

                case Keys.D: //Right
                    ship.Move(Ship.Direction.Right);
                    break;
            }
        }

        //If star is off the screen return true to the remove for HashSet that moves them all
        //The caller then adds another star to replace the one that went off the screen
        private bool StarOutOfBounds(Star star)
        {
            // A star counts as out only once its right edge has passed the left edge, that is,
            // fully off screen.
            bool outofBounds = star.displayArea.Right < this.DisplayRectangle.Left;
            return outofBounds;
        }

        //If obstacle is off the screen return true to the remove for HashSet that moves them all
        //The caller then adds another obstacle to replace the one that went off the screen
        private bool ObstacleOutOfBounds(Obstacle obstacle)
        {
            bool outofBounds = obstacle.displayArea.Right < this.DisplayRectangle.Left;
            return outofBounds;
        }

        //Counts down Seconds remaining in level if zero ends level and increases level
        private void countDownTimer_Tick(object sender, EventArgs e)
        {
            // StopLevel runs before IncreaseLevel, so the timer is already reset to
            // LEVEL_LENGTH_SECONDS. The next StartLevel then uses the raised level and obstacle
            // count.
            this.secondsRemaining--;
            if (secondsRemaining <= 0)
            {
                StopLevel();
                levelUp = true;
                IncreaseLevel();
            }
        }

        #region Display Methods

        //Draws the text "Seconds Remaining in Level: {0}" on screen at the top left with a variable for seconds remaining
        private void DisplaySecondsRemaining(Graphics graphics)
        {
            string text = "Seconds Remaining in Level: {0}"; 
            Font drawingFont = new Font("Arial", 16);
            SolidBrush drawingBrush = new SolidBrush(Color.White);

            //This point is the top left point of the DisplayRectangle and then pads it so it's not directly in the corner.
            Point upperLeftCorner = new Point(this.DisplayRectangle.Left + 20, this.DisplayRectangle.Top + 20);

            graphics.DrawString(string.Format(text, this.secondsRemaining), drawingFont, drawingBrush, upperLeftCorner);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        //Draws the text "Lives Remaining: {0}" on screen with a variable for lives remaining
        private void DisplayLivesRemaining(Graphics graphics)
        {
            string text = "Lives Remaining: {0}";
            Font drawingFont = new Font("Arial", 16);
            SolidBrush drawingBrush = new SolidBrush(Color.White);
            // This places the text in the lower left corner, 40 px above the bottom.
            Point lowerLeftCorner = new Point(this.DisplayRectangle.Left + 20, this.DisplayRectangle.Bottom - 40);

            graphics.DrawString(string.Format(text, livesRemaining), drawingFont, drawingBrush, lowerLeftCorner);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        //Draws the text "Level: {0}" on screen with a variable for the current level
        private void DisplayLevel(Graphics graphics)
        {
            string text = "Level: {0}";
            Font drawingFont = new Font("Arial", 16);
            SolidBrush drawingBrush = new SolidBrush(Color.White);
            // This places the text 100 px in from the right edge.
            Point topRight = new Point(this.DisplayRectangle.Right - 100, this.DisplayRectangle.Top + 20);

            graphics.DrawString(string.Format(text, level), drawingFont, drawingBrush, topRight);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        //Draws the text "Welcome to space race." on screen in the middle of the screen
        private void DisplayWelcome(Graphics graphics)
        {
            string text = "Welcome to Space Race.";
            Font drawingFont = new Font("Arial", 35);
            SolidBrush drawingBrush = new SolidBrush(Color.White);
            Point middleTop = new Point(this.DisplayRectangle.Width / 2, this.DisplayRectangle.Height / 2);

            // The text has no placeholder, so Format returns it unchanged and level is ignored.
            graphics.DrawString(string.Format(text, level), drawingFont, drawingBrush, middleTop);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        //Draws the text "Game Over!" on screen in the middle of the screen
        private void DisplayGameOver(Graphics graphics)
        {
            string text = "Game Over!";
            Font drawingFont = new Font("Arial", 35);
            SolidBrush drawingBrush = new SolidBrush(Color.White);
            // DrawString places the text's top-left corner at this point, so it is shifted 250 px
            // left of centre.
            Point middleTop = new Point((this.DisplayRectangle.Width / 2) - 250, this.DisplayRectangle.Height / 2);

            graphics.DrawString(string.Format(text, level), drawingFont, drawingBrush, middleTop);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        //Draws the text "Be More Careful!" on screen in the middle of the screen
        private void DisplayLostLife(Graphics graphics)
        {
            string text = "Be More Careful!";
            Font drawingFont = new Font("Arial", 35);
            SolidBrush drawingBrush = new SolidBrush(Color.White);
            Point middleTop = new Point((this.DisplayRectangle.Width / 2) - 250, this.DisplayRectangle.Height / 2);

            graphics.DrawString(string.Format(text, level), drawingFont, drawingBrush, middleTop);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        //Draws the text "Awesome Flying" on screen in the middle of the screen
        private void DisplayLevelUp(Graphics graphics)
        {
            string text = "Awesome Flying!";
            Font drawingFont = new Font("Arial", 35);
            SolidBrush drawingBrush = new SolidBrush(Color.White);
            Point middleTop = new Point((this.DisplayRectangle.Width / 2) - 250, this.DisplayRectangle.Height / 2);  

            graphics.DrawString(string.Format(text, level), drawingFont, drawingBrush, middleTop);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        //Draws the text "Press space bar to continue." on screen in the mid-mid quadrant
        private void DisplayPressSpaceToStart(Graphics graphics)
        {
            string text = "Press space bar to continue.";
            Font drawingFont = new Font("Arial", 16);
            SolidBrush drawingBrush = new SolidBrush(Color.White);
            // The prompt sits 100 px below the centre, under the larger messages.
            Point middleMiddle = new Point(this.DisplayRectangle.Width / 2, (this.DisplayRectangle.Height / 2) + 100);

            graphics.DrawString(string.Format(text, level), drawingFont, drawingBrush, middleMiddle);
            drawingFont.Dispose();
            drawingBrush.Dispose();

        }

        #endregion

        #region Controller

        //Resets level if lose or lose lives and game over
        //Sets level to running
        //Sets counter to start
        private void StartLevel()
        {
            //Reset if game over
            if (gameOver)
            {
                // Lives, level and obstacle count are reset only after a game over. After a lost
                // life or a level-up they carry over to the next level.
                this.gameOver = false;
                this.livesRemaining = START_LIVES;
                this.level = START_LEVEL;
                this.obstacleQuantity = START_OBSTACLES;
            }

            // Each level gets a fresh ship back at its start position.
            this.ship = new Ship(this.DisplayRectangle);

            for (int i = 0; i < obstacleQuantity; i++)
            {
                // Obstacles spawn off the right edge, so a level starts with nothing on screen.
                this.obstacles.Add(new Obstacle(this.DisplayRectangle, random, level));
            }

            this.levelRunning = true;
            this.gameStart = true;
            // The countdown runs only between StartLevel and StopLevel, while the movement timer
            // runs all the time.
            countDownTimer.Start();

        }

        //Sets level to not running
        //Stops the counter
        //Resets Time and Obstacles
        private void StopLevel()
        {
            // A new set replaces the old one. CheckForCollisions only calls this after its loop
            // has finished, so it is not iterating the set at that point.
            this.obstacles = new HashSet<Obstacle>();
            this.secondsRemaining = LEVEL_LENGTH_SECONDS;

            countDownTimer.Stop();
            this.levelRunning = false;

            // Only a crash costs a life. Escape and a finished countdown also pass through here
            // without losing one.
            if (crash)
            {
                livesRemaining--;
                levelRestart = true;
                crash = false;
            }

            // Game over takes priority over the lost-life message, so only "Game Over!" shows with
            // the prompt.
            if (livesRemaining == 0)
            {
                levelRestart = false;
                gameOver = true;
            }

        }

        //Increases level and obstacles
        private void IncreaseLevel()
        {
            this.level++;
            // For example, finishing level 1 with 5 obstacles starts level 2 with 7.
            this.obstacleQuantity += 2;
        }

        //Checks for collisions between the ship and obstacles
        //If there is a collision (ie. an intersect) stop the level
        private void CheckForCollisions()
        {
            foreach(Obstacle obstacle in obstacles)
            {
                // This tests the bounding rectangles, not the asteroid or ship images, so a touch
                // at an empty image corner still counts.
                if ((obstacle.displayArea).IntersectsWith(ship.displayArea))
                {
                    // There is no break, so several overlaps in one pass still cost only one life.
                    crash = true;
                }
            }

            if (crash)
            {
                this.StopLevel();
            }
        }


        #endregion

        #endregion
    }
}
