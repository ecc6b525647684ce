using System;
using System.Collections.Generic;
using System.Drawing;


namespace Assignment4
{
    class Star
    {
        #region Member Variables

        private int starDiameter;

        private Random random;

        private Rectangle starDisplayArea;
        private Rectangle gamePlayArea;

        private Color color = new Color();

        public int XVelocity { get; set; }
        #endregion

        #region Public Methods

        //Establishes the height and width of the individual star
        //The star will be between the top of the screen to above the bottom of the screen as its height
        //The velocity the stars will move across the screen is based on the height of the individual star
        //If the star is an initial star on the screen, spawn stars within the DisplayArea
        //Otherwise, spawn the stars to the right side of the screen to make them appear like they are flying
        //The star will be white to visually color the background
        //The stars are batched together in a HashSet outside this class
        public Star(Rectangle gamePlayArea, Random random, bool initial)
        {
            this.random = random;
            this.gamePlayArea = gamePlayArea;

            //Star sizing based on the height of the display
            int Maximum = Convert.ToInt32(gamePlayArea.Height * 0.01);

            this.starDiameter = random.Next(1, Maximum);
            this.starDisplayArea.Width = this.starDiameter;
            this.starDisplayArea.Height = this.starDiameter;
            // Bigger stars move faster, which gives a depth effect. A 1 px star gets Next(1,1),
            // which is 1.
            this.XVelocity = random.Next(1, starDiameter);

            if (initial)
            {
                // Initial stars span the screen plus half a screen to the right, so some are
                // visible and the rest follow.
                this.starDisplayArea.X = random.Next(gamePlayArea.Left, gamePlayArea.Right + (gamePlayArea.Right / 2));
            }
            else
            {
                // New stars start at least one diameter past the right edge so they scroll in
                // rather than appear.
                this.starDisplayArea.X = random.Next(gamePlayArea.Right + starDiameter, gamePlayArea.Right + (gamePlayArea.Right / 2));
            }

            this.starDisplayArea.Y = random.Next(gamePlayArea.Top, gamePlayArea.Bottom);


            // Each channel is 200 to 254, giving near-white stars with a slight random tint.
            this.color = Color.FromArgb(255, random.Next(200, 255), random.Next(200, 255), random.Next(200, 255));

        }

        //Moves the star left the value of the star's x velocity at a random rate between 1 and the star's width
        public void Move()
        {
            this.starDisplayArea.X -= this.XVelocity;
        }

        //Draws the individual star
        public void Draw(Graphics graphics)
        {
            SolidBrush drawingBrush = new SolidBrush(this.color);
            graphics.FillEllipse(drawingBrush, this.starDisplayArea);
            drawingBrush.Dispose();
        }

        public Rectangle displayArea
        {
            get { return this.starDisplayArea; }
        }


        #endregion
    }
}
