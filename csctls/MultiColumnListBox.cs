using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace csctls.TextControls
{
    /// <summary>
    /// A list box that draws each item in columns: each column shows one property (DataMember) of the item.
    /// Fixed columns keep their Width, AutoSize columns take the width of their widest value, and Proportional
    /// columns share what is left in the ratio of their Widths. Set DrawMode to OwnerDrawFixed or OwnerDrawVariable.
    /// </summary>
    public class MultiColumnListBox : ListBox
    {
        public enum ListBoxSizeMode
        {
            Fixed,
            Proportional,
            AutoSize,
        }

        public class ListBoxColumn
        {
            public string DataMember { get; set; }
            public Font Font { get; set; }
            public ListBoxSizeMode SizeMode { get; set; }
            public int Width { get; set; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public List<ListBoxColumn> Columns { get; } = new List<ListBoxColumn>();

        private string ColumnText(object item, ListBoxColumn column)
        {
            if (item == null || string.IsNullOrEmpty(column.DataMember)) return "";
            var property = TypeDescriptor.GetProperties(item).Find(column.DataMember, true);
            return property == null ? "" : Convert.ToString(property.GetValue(item));
        }

        private int[] ColumnWidths(Graphics g)
        {
            var widths = new int[Columns.Count];
            for (int i = 0; i < Columns.Count; i++)
            {
                var c = Columns[i];
                if (c.SizeMode == ListBoxSizeMode.Fixed) widths[i] = c.Width;
                else if (c.SizeMode == ListBoxSizeMode.AutoSize)
                    widths[i] = Items.Cast<object>().Select(x => TextRenderer.MeasureText(g, ColumnText(x, c), c.Font ?? Font).Width)
                                     .DefaultIfEmpty(c.Width).Max();
            }
            var left = Math.Max(0, ClientSize.Width - widths.Sum());
            var shares = Columns.Where(x => x.SizeMode == ListBoxSizeMode.Proportional).Sum(x => Math.Max(1, x.Width));
            for (int i = 0; i < Columns.Count; i++)
                if (Columns[i].SizeMode == ListBoxSizeMode.Proportional)
                    widths[i] = left * Math.Max(1, Columns[i].Width) / shares;
            return widths;
        }

        protected override void OnMeasureItem(MeasureItemEventArgs e)
        {
            e.ItemHeight = Math.Max(ItemHeight, Columns.Select(x => (x.Font ?? Font).Height + 2).DefaultIfEmpty(ItemHeight).Max());
            base.OnMeasureItem(e);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0 && e.Index < Items.Count)
            {
                var item = Items[e.Index];
                var selected = (e.State & DrawItemState.Selected) != 0;
                var x = e.Bounds.Left;
                var widths = ColumnWidths(e.Graphics);
                for (int i = 0; i < Columns.Count; i++)
                {
                    var bounds = new Rectangle(x, e.Bounds.Top, widths[i], e.Bounds.Height);
                    TextRenderer.DrawText(e.Graphics, ColumnText(item, Columns[i]), Columns[i].Font ?? Font, bounds,
                        selected ? SystemColors.HighlightText : ForeColor, TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                    x += widths[i];
                }
            }
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }
}
