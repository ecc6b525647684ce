/*
 * Each test gets a fresh Form1 from the constructor, which also raises the form's load handler,
 * and Dispose releases it afterwards, so no game state carries over between tests. The helpers
 * reach private members by reflection: Call invokes a named non-public instance method, Field
 * reads a private field, and Press and Paint build the event arguments those handlers take. Tests
 * drive key presses and timer ticks in sequence, then assert on the private state flags, counters
 * and collections. The assembly attribute below turns off test parallelization, so the tests run
 * one after another.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Assignment4;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// Drives Form1 through its own event handlers, as Windows Forms calls them, under Xvfb.
public class GameTests : IDisposable
{
    private readonly Form1 form;

    public GameTests()
    {
        // Points the working directory at the test output folder before the form is built, so any
        // relative path resolves against that folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
        form = new Form1();
        // The form is never shown, so Load is raised by hand; the first test expects it to
        // maximise the window and create the starfield.
        Call("Form1_Load", form, EventArgs.Empty);
    }

    public void Dispose()
    {
        form.Dispose();
    }

    private object Call(string handler, params object[] args)
    {
        // GetMethod yields null for an unknown or renamed handler, so Invoke then fails with a
        // NullReferenceException; an exception thrown inside the handler arrives wrapped in a
        // TargetInvocationException.
        return typeof(Form1).GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, args);
    }

    private T Field<T>(string name)
    {
        return (T)typeof(Form1).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
    }

    private void Press(Keys key)
    {
        Call("Form1_KeyDown", form, new KeyEventArgs(key));
    }

    private void Paint()
    {
        // The bitmap has the display rectangle's size, and both it and its Graphics are disposed
        // once the handler returns.
        using (Bitmap bitmap = new Bitmap(form.DisplayRectangle.Width, form.DisplayRectangle.Height))
        using (Graphics graphics = Graphics.FromImage(bitmap))
        {
            Call("Form1_Paint", form, new PaintEventArgs(graphics, form.DisplayRectangle));
        }
    }

    private Rectangle ShipArea()
    {
        object ship = Field<object>("ship");
        return (Rectangle)ship.GetType().GetProperty("displayArea").GetValue(ship);
    }

    private int Count(string set)
    {
        object items = Field<object>(set);
        return (int)items.GetType().GetProperty("Count").GetValue(items);
    }

    // Puts an obstacle right on the ship and repaints, which checks for collisions.
    private void Crash()
    {
        Type obstacleType = typeof(Form1).Assembly.GetType("Assignment4.Obstacle");
        // A Random seeded with 1 makes the constructed obstacle the same on every run.
        object obstacle = Activator.CreateInstance(obstacleType, form.DisplayRectangle, new Random(1), 1);
        // Overwriting the obstacle's area with the ship's rectangle ensures they overlap wherever
        // the constructor put the obstacle.
        obstacleType.GetField("obstacleDisplayArea", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(obstacle, ShipArea());
        object obstacles = Field<object>("obstacles");
        obstacles.GetType().GetMethod("Add").Invoke(obstacles, new[] { obstacle });
        Paint();
    }

    [Fact]
    public void StartShowsAMaximisedStarfieldWithNoLevelRunning()
    {
        Assert.Equal(FormWindowState.Maximized, form.WindowState);
        Assert.Equal(500, Count("stars"));
        // Spread over the maximised window, not over the designer's 284x261.
        Assert.Contains(Field<System.Collections.IEnumerable>("stars").Cast<object>(),
            star => ((Rectangle)star.GetType().GetProperty("displayArea").GetValue(star)).Y > 300);
        // 300 movement ticks must leave exactly 500 stars, so stars that move are kept rather than
        // dropped.
        for (int i = 0; i < 300; i++)
            Call("movementTimer_Tick", form, EventArgs.Empty);
        Assert.Equal(500, Count("stars"));
        Paint();
        Assert.False(Field<bool>("levelRunning"));
        Assert.False(Field<bool>("gameStart"));
        Assert.Null(Field<object>("ship"));
    }

    [Fact]
    public void SpaceStartsALevelWithObstaclesAndTheCountdown()
    {
        // D is pressed before any level starts, while ship is still null, so a movement key at
        // that point must not throw.
        Press(Keys.D);
        Press(Keys.Space);
        Assert.True(Field<bool>("levelRunning"));
        Assert.Equal(5, Count("obstacles"));
        Assert.Equal(30, Field<int>("secondsRemaining"));
        Call("countDownTimer_Tick", form, EventArgs.Empty);
        Assert.Equal(29, Field<int>("secondsRemaining"));
        Paint();
        // Space again while the level runs adds no more obstacles.
        Press(Keys.Space);
        Assert.Equal(5, Count("obstacles"));
    }

    [Fact]
    public void WasdMovesTheShipAndStopsAtTheEdges()
    {
        Press(Keys.Space);
        Rectangle area = form.DisplayRectangle;
        Rectangle start = ShipArea();
        Press(Keys.D);
        Assert.True(ShipArea().X > start.X);
        for (int i = 0; i < 1000; i++) Press(Keys.D);
        // 1000 presses are more than enough to reach the edge whatever the step size, so X must
        // end clamped at Right minus 50.
        Assert.Equal(area.Right - 50, ShipArea().X);
        for (int i = 0; i < 1000; i++) Press(Keys.A);
        Assert.Equal(area.Left, ShipArea().X);
        for (int i = 0; i < 1000; i++) Press(Keys.W);
        Assert.Equal(area.Top, ShipArea().Y);
        for (int i = 0; i < 1000; i++) Press(Keys.S);
        Assert.Equal(area.Bottom - 26, ShipArea().Y);
    }

    [Fact]
    public void AHitCostsALifeAndTheThirdEndsTheGameUntilSpaceRestarts()
    {
        // A countdown tick before any level has started must not throw.
        Call("countDownTimer_Tick", form, EventArgs.Empty);
        Press(Keys.Space);
        Crash();
        Assert.False(Field<bool>("levelRunning"));
        // Starting from 3 lives, one hit leaves 2 and stops the level, with levelRestart set so
        // that Space resumes play.
        Assert.Equal(2, Field<int>("livesRemaining"));
        Assert.True(Field<bool>("levelRestart"));
        Press(Keys.Space);
        Crash();
        Press(Keys.Space);
        Crash();
        // The third hit takes lives from 1 to 0, which sets gameOver and clears levelRestart.
        Assert.Equal(0, Field<int>("livesRemaining"));
        Assert.True(Field<bool>("gameOver"));
        Assert.False(Field<bool>("levelRestart"));
        Paint();

        // Space after game over starts a new game with 3 lives, level 1 and 5 obstacles.
        Press(Keys.Space);
        Assert.Equal(3, Field<int>("livesRemaining"));
        Assert.Equal(1, Field<int>("level"));
        Assert.Equal(5, Count("obstacles"));
        Assert.False(Field<bool>("gameOver"));
    }

    [Fact]
    public void TheCountdownReachingZeroRaisesTheLevelAndTheObstacles()
    {
        Press(Keys.Space);
        // 30 ticks take secondsRemaining from 30 to 0.
        for (int i = 0; i < 30; i++)
            Call("countDownTimer_Tick", form, EventArgs.Empty);
        Assert.False(Field<bool>("levelRunning"));
        Assert.True(Field<bool>("levelUp"));
        Assert.Equal(2, Field<int>("level"));
        Assert.Equal(3, Field<int>("livesRemaining"));
        Paint();
        Press(Keys.Space);
        // Level 1 starts with 5 obstacles and level 2 with 7.
        Assert.Equal(7, Count("obstacles"));
        Assert.Equal(30, Field<int>("secondsRemaining"));
    }

    [Fact]
    public void EscapeEndsTheLevelWithoutLosingALife()
    {
        Press(Keys.Space);
        Press(Keys.Escape);
        Assert.False(Field<bool>("levelRunning"));
        // Escape clears the obstacles but keeps the lives and the level.
        Assert.Equal(0, Count("obstacles"));
        Assert.Equal(3, Field<int>("livesRemaining"));
        Assert.Equal(1, Field<int>("level"));
    }
}
