// Stand-in for OptProgressControl.MatrixCircularProgressControl (not served): a busy spinner of
// twelve ticks around a circle, one lit tick stepping round every Interval milliseconds while the
// control is visible.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace OptProgressControl
{
    public class MatrixCircularProgressControl : Control
    {
        public enum Direction
        {
            Forward,
            Backward
        }

        private const int Ticks = 12;
        private readonly Timer timer = new Timer();
        private int position;

        public MatrixCircularProgressControl()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer |
                     ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
            timer.Tick += (s, e) =>
            {
                position = (position + (Rotation == Direction.Forward ? 1 : Ticks - 1)) % Ticks;
                Invalidate();
            };
        }

        /// <summary>Milliseconds between steps.</summary>
        public int Interval
        {
            get { return timer.Interval; }
            set { timer.Interval = value; }
        }

        public Color TickColor { get; set; } = Color.Gray;

        public Direction Rotation { get; set; }

        /// <summary>Angle in degrees (clockwise from 3 o'clock) of the first tick.</summary>
        public float StartAngle { get; set; }

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            timer.Enabled = Visible;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            float radius = Math.Min(Width, Height) / 2f;
            PointF centre = new PointF(Width / 2f, Height / 2f);
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            for (int i = 0; i < Ticks; i++)
            {
                double angle = (StartAngle + i * 360.0 / Ticks) * Math.PI / 180;
                int age = (position - i + Ticks) % Ticks;
                using (Pen pen = new Pen(Color.FromArgb(255 - age * 200 / Ticks, TickColor), Math.Max(1f, radius / 5)))
                {
                    pen.StartCap = pen.EndCap = LineCap.Round;
                    e.Graphics.DrawLine(pen,
                        centre.X + (float)Math.Cos(angle) * radius * 0.45f, centre.Y + (float)Math.Sin(angle) * radius * 0.45f,
                        centre.X + (float)Math.Cos(angle) * radius * 0.85f, centre.Y + (float)Math.Sin(angle) * radius * 0.85f);
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) timer.Dispose();
            base.Dispose(disposing);
        }
    }
}
