using System;
using System.Drawing;


namespace Assignment4
{
    //Stores how the ship is moving and, given direction, move the ship to the correct spot and also stops the ship at the edges of the game play area
    class Ship
    {
        #region Member Variables

        private Rectangle shipDisplayArea;
        private Rectangle gamePlayArea;
        private int velocity;
        private Image image;

        private int shipHeight = 26;
        private int shipWidth = 50;

        #endregion

        #region Public Methods

        //Establishes the height and width of the ship in pixels
        //Establishes the ship position at the left hand side of the vertical middle of the game play area
        //Establishes the game play area
        //Establishes the velocity of the ship as 0.5% of the gamePlayArea width in pixels per move (through convert)
        //Loads the ship image
        public Ship(Rectangle gamePlayArea)
        {
            shipDisplayArea.Height = shipHeight;
            shipDisplayArea.Width = shipWidth;
            this.gamePlayArea = gamePlayArea;
            // Half of Bottom becomes the top edge, so the ship sits just below the vertical
            // middle.
            this.shipDisplayArea.Y = gamePlayArea.Bottom / 2;
            this.shipDisplayArea.X = gamePlayArea.Left + shipWidth + 10;
            // For example, a width of 1920 gives 9.6, which rounds to 10 px per key press. Key
            // repeat turns a held key into steady motion.
            this.velocity = Convert.ToInt32(gamePlayArea.Width * 0.005);
            image = Image.FromFile(String.Format(@"images/{0}.png", "ship"));

        }

        //Given a direction (as set as an enumeration) in Form1_KeyDown 
        //called to move the ship up, left, down or right in a straight line without going out of bounds of the game play area
        public void Move(Direction direction)
        {
            switch (direction)
            {
                case Direction.Up:
                    // A move is allowed only while more than one ship height of room is left.
                    // Otherwise the ship snaps flush to the top edge.
                    if (this.shipDisplayArea.Y - this.shipHeight > gamePlayArea.Top)
                    {
                        this.shipDisplayArea.Y -= velocity;
                    }
                    else
                    {
                        this.shipDisplayArea.Y = gamePlayArea.Top;
                    }
                    break;
                case Direction.Down:
                    // The margin here is two ship heights. Otherwise the ship snaps so its bottom
                    // sits on the bottom edge.
                    if (this.shipDisplayArea.Y + this.shipHeight < gamePlayArea.Bottom - this.shipHeight)
                    {
                        this.shipDisplayArea.Y += velocity;
                    }
                    else
                    {
                        this.shipDisplayArea.Y = gamePlayArea.Bottom - this.shipHeight;
                    }
                    break;
                case Direction.Left:
                    // This mirrors the Up case, using one ship width of room before snapping to
                    // the left edge.
                    if (this.shipDisplayArea.X - this.shipWidth > gamePlayArea.Left)
                    {
                        this.shipDisplayArea.X -= velocity;
                    }
                    else
                    {
                        this.shipDisplayArea.X = gamePlayArea.Left;
                    }
                    break;
                case Direction.Right:
                    // This mirrors the Down case, with a two-width margin before snapping flush to
                    // the right edge.
                    if (this.shipDisplayArea.X + this.shipWidth < gamePlayArea.Right - this.shipWidth)
                    {
                        this.shipDisplayArea.X += velocity;
                    }
                    else
                    {
                        this.shipDisplayArea.X = gamePlayArea.Right - this.shipWidth;
                    }
                    break;

            }
        }

        //Draws the ship.
        public void Draw(Graphics graphics)
        {
            graphics.DrawImage(image, this.shipDisplayArea);
        }

        /// <summary>
        /// This returns a copy of the struct, so the ship can only be moved through Move.
        /// </summary>
        public Rectangle displayArea
        {
            get { return this.shipDisplayArea; }
        }

        //Directions the ship can move in
        public enum Direction
        {
            Up,
            Down,
            Left,
            Right
        }

        #endregion
    }
}
