using System;
using System.Collections.Generic;
using System.Drawing;


namespace Assignment4
{
    class Obstacle
    {
        #region Member Variables

        private int obstacleDiameter;

        private Random random;

        private Rectangle obstacleDisplayArea;
        private Rectangle gamePlayArea;

        private Color color = new Color();
        private Image image;

        public int xVelocity { get; set; }

        #endregion

        #region Public Methods

        //Establishes the size of the obstacle as 10% to 30% of the height of the display
        //The obstacle will be placed between the top and the bottom of the screen
        //The velocity of the obstacle is random with a maximum that rises with the level
        //They will spawn off the display rectangle to the right
        //The obstacle gets a translucent red danger zone color and a random asteroid image
        //The obstacles are batched together in a HashSet outside this class
        public Obstacle(Rectangle gamePlayArea, Random random, int level)
        {
            this.random = random;
            this.gamePlayArea = gamePlayArea;

            //Obstacle sizing based on the height of the display
            int obstacleMaximum = Convert.ToInt32(gamePlayArea.Height * 0.3);
            int obstacleMinimum = Convert.ToInt32(gamePlayArea.Height * 0.1);

            // The upper bound is exclusive. For a height of 1000 the diameter is 100 to 299 px.
            this.obstacleDiameter = random.Next(obstacleMinimum, obstacleMaximum);
            this.obstacleDisplayArea.Width = this.obstacleDiameter;
            this.obstacleDisplayArea.Height = this.obstacleDiameter;

            //Velocity of the obstacle is random, with a maximum that increases with the level
            int maxVelocity;
            if (level > 1)
            {
                // Convert.ToInt32 rounds halves to even. Levels 2 to 5 give 10, level 6 gives 11
                // (10.6), and level 15 gives 12 (11.5).
                maxVelocity = Convert.ToInt32(10 + (level * 0.1));

            }
            else
            {
                maxVelocity = 10;
            }

            // The upper bound is exclusive, so at level 1 the speed is 1 to 9 px per movement
            // tick.
            this.xVelocity = random.Next(1, maxVelocity);

            //Obstacles always spawn to the right, off the display rectangle
            this.obstacleDisplayArea.X = random.Next(gamePlayArea.Right, gamePlayArea.Right + (gamePlayArea.Right / 2));
            // Y is the top edge, so an obstacle near the bottom can hang partly below the screen.
            this.obstacleDisplayArea.Y = random.Next(gamePlayArea.Top, gamePlayArea.Bottom);


            // Alpha 50 of 255 gives a faint red that is only drawn when danger zones are shown.
            this.color = Color.FromArgb(50, 255, 0, 0);


            //Add a random png asteroid as an image based on the folder of assets by enumerated character
            this.image = Image.FromFile(String.Format(@"images/{0}.png", random.Next(6)));

        }

        //Moves the obstacle left the value of the obstacle's x velocity
        public void Move()
        {
            this.obstacleDisplayArea.X -= this.xVelocity;
        }

        //Draws the individual obstacle and, if asked, its danger zone
        public void Draw(Graphics graphics, bool displayDangerZone)
        {
            SolidBrush drawingBrush = new SolidBrush(this.color);

            graphics.DrawImage(image, this.obstacleDisplayArea);

            if (displayDangerZone)
            {
                graphics.FillRectangle(drawingBrush, this.obstacleDisplayArea);
            }
            drawingBrush.Dispose();
        }

        /// <summary>
        /// Rectangle is a struct, so callers get a copy and cannot move the obstacle through it.
        /// </summary>
        public Rectangle displayArea
        {
            get { return this.obstacleDisplayArea; }
        }

        #endregion
    }
}
