// Stand-in for Telerik's WinForms progress bar (Telerik.WinControls.UI.RadProgressBar): the members 008's
// ProgressForm sets. A plain control that fills the done part of its width and writes the percentage over it.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Telerik.WinControls.UI
{
    public class RadProgressBar : Control, ISupportInitialize
    {
        private int maximum = 100;
        private int value1;

        public RadProgressBar()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
        }

        /// <summary>Draws the bar in stripes.</summary>
        public bool Dash { get; set; }

        /// <summary>Shows the percentage done as the bar's text.</summary>
        public bool ShowProgressIndicators { get; set; } = true;

        public ContentAlignment TextAlignment { get; set; } = ContentAlignment.MiddleCenter;

        public int Maximum
        {
            get => maximum;
            set { maximum = value; Invalidate(); }
        }

        /// <summary>The progress, from 0 to Maximum.</summary>
        public int Value1
        {
            get => value1;
            set { value1 = value; Invalidate(); }
        }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.Clear(BackColor);
            var done = maximum <= 0 ? 0 : Math.Max(0, Math.Min(1.0, (double)value1 / maximum));
            var bar = new Rectangle(0, 0, (int)(Width * done), Height);
            using (var brush = Dash ? (Brush)new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.WideUpwardDiagonal, Color.SteelBlue, Color.LightSteelBlue) : new SolidBrush(Color.SteelBlue))
                g.FillRectangle(brush, bar);
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
            var text = ShowProgressIndicators ? (int)(done * 100) + "%" : Text;
            var flags = TextFormatFlags.VerticalCenter | (TextAlignment == ContentAlignment.MiddleLeft ? TextFormatFlags.Left : TextAlignment == ContentAlignment.MiddleRight ? TextFormatFlags.Right : TextFormatFlags.HorizontalCenter);
            TextRenderer.DrawText(g, text, Font, ClientRectangle, ForeColor, flags);
        }
    }
}
