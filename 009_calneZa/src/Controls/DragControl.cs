/*
 * A grid that shows either a caption with a drop-down (merge fields or contacts) or a caption with
 * a note, built once by the constructor according to the DraggableType. For non-note types,
 * SetControlLayout measures the caption and drop-down and records their natural sizes.
 * AdjustAccordingly and RestoreNormalSizeParameters later use those sizes to narrow or restore the
 * caption when the control's width changes. MouseInCombo is kept current by mouse handlers that
 * the constructor attaches and Dispose removes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using calneZa.Containers;
using calneZa.Extensions;
using System.Windows.Input;

namespace calneZa.Controls
{
    public  class DragControl : Grid, IDisposable
    {
        #region Instance Properites

        /// <summary>
        /// True while the pointer is over the drop-down; set only by the MouseEnter and MouseLeave
        /// handlers.
        /// </summary>
        public bool MouseInCombo { get; private set; }

        public int MarginThickness { get { return 3; } }
        /// <summary>
        /// Natural width of the caption, measured in SetControlLayout; it stays 0 for note
        /// controls.
        /// </summary>
        public double MaxLabelWidth { get; private set; }
        public double MaxComboWidth { get; private set; }
        /// <summary>
        /// Width needed to show both parts unclipped, plus 8. Example: caption 60 and drop-down 120
        /// give 188.
        /// </summary>
        public double ControlWidth { get { return MaxLabelWidth + MaxComboWidth+8 ; } }
        public double ControlHeight { get; private set; }
        /// <summary>
        /// Sum of both heights, for a vertical stack; ControlHeight holds the larger of the two,
        /// for a horizontal row.
        /// </summary>
        public double StackedHeight { get; private set; }
        public string LabelLong { get; private set; }

        /// <summary>
        /// Reads and writes the inner stack panel's orientation, which creates the panel on first
        /// access.
        /// </summary>
        public Orientation Orientation
        {
            get
            {
                return StackPanel.Orientation;
            }
            set
            {
                StackPanel.Orientation = value;
            }
        }

        #endregion Instance Properites

        #region Private Properties

        private Canvas Canvas { get; set; }

        private StackPanel stackPanel;
        /// <summary>
        /// Built lazily on first access; NaN width and height let it size to its content.
        /// </summary>
        private StackPanel StackPanel
        {
            get
            {
                if (stackPanel == null)
                {
                    stackPanel = new StackPanel()
                    {
                        Width = double.NaN,
                        Height = double.NaN,
                        Margin = new Thickness(MarginThickness),
                        HorizontalAlignment = HorizontalAlignment.Center,
                        VerticalAlignment = VerticalAlignment.Center,
                    };
                }
                return stackPanel;
            }
        }

        private ComboBox comboBox;
        private ComboBox ComboBox
        {
            get
            {
                if (comboBox == null)
                {
                    // DisplayMemberPath "fullName" matches the property filled in by
                    // GetMergeFieldDataSource.
                    comboBox = new ComboBox()
                    {
                        Height = 23,
                        Margin = new Thickness(MarginThickness),
                        HorizontalAlignment = HorizontalAlignment.Center,
                        VerticalAlignment = VerticalAlignment.Center,
                        FontSize = 14,
                        DisplayMemberPath = "fullName",
                    };
                }
                return comboBox;
            }
        }

        private TextBlock label;
        private TextBlock Label
        {  get
            {
                if (label == null)
                {
                    // Character ellipsis makes the text trim visibly when AdjustAccordingly sets a
                    // width below the natural one.
                    label = new TextBlock()
                    {
                        Margin = new Thickness(MarginThickness),
                        HorizontalAlignment = HorizontalAlignment.Center,
                        VerticalAlignment = VerticalAlignment.Center,
                        FontSize = 14,
                        Width = double.NaN,
                        TextTrimming = TextTrimming.CharacterEllipsis
                    };
                }
                return label;
            } 
        }

        private Label labelNote;
        private Label LabelNote
        {
            get
            {
                if (labelNote == null)
                {
                    labelNote = new Label()
                    {
                        Margin = new Thickness(MarginThickness),
                        HorizontalAlignment = HorizontalAlignment.Left,
                        VerticalAlignment = VerticalAlignment.Center,
                        FontSize = 14,
                        Width = double.NaN,
                    };
                }
                return labelNote;
            }
        }



        /// <summary>
        /// An ESignMergeField for Field controls, otherwise an item from the contacts list; null
        /// when nothing is selected.
        /// </summary>
        public object SelectedItem
        {
            get
            {
                return this.ComboBox.SelectedItem;
            }
        }

        #endregion Private Properties

        #region Private Instance Fields

        private PDFPageData PageData { get; set; }

        private DraggableType Type { get; set; }
       
        #endregion Private Instance Fields

        private void ComboBox_MouseLeave(object sender, MouseEventArgs e)
        {
            MouseInCombo = false;
        }

        private void ComboBox_MouseEnter(object sender, MouseEventArgs e)
        {
            MouseInCombo = true;
        }

        

        /// <summary>
        /// Layout runs before the handlers are attached. The ComboBox getter creates the drop-down
        /// on first access, so note controls also get one, even though it is never added to the
        /// grid.
        /// </summary>
        public DragControl(Canvas canvas, PDFPageData pageData, DraggableType Type, List<ESignContact> contacts, string note)
        {
            InitializeControl(canvas, pageData, Type, contacts, note);
            InitializeEventHandlers();
        }

        private void InitializeEventHandlers()
        {
            this.ComboBox.MouseEnter += ComboBox_MouseEnter;
            this.ComboBox.MouseLeave += ComboBox_MouseLeave;
        }

 

        private void InitializeControl(Canvas canvas, PDFPageData pageData, DraggableType type, List<ESignContact> contacts, string note)
        {
            Canvas = canvas;
            PageData = pageData;
            HorizontalAlignment = HorizontalAlignment.Center;
            VerticalAlignment = VerticalAlignment.Center;
            Type = type;

            // Note controls show only text; every other type gets a caption from the type's
            // description plus a drop-down.
            if (this.Type != DraggableType.Note)
            {
                SetControlLayout(type.GetDescriptionAttribute(), contacts);
            }
            else
            {
                SetNoteLayout(note);
            }
        }
        public void Enable()
        {
            this.ComboBox.IsEnabled = true;
        }
        public void Disable()
        {
            this.ComboBox.IsEnabled = false;
        }

        /// <summary>
        /// Copies only for Field controls. It needs a selected merge field, because a null
        /// SelectedItem makes the member access throw.
        /// </summary>
        public void CopyComboValueTo(DragControl dest)
        {
            if (Type == DraggableType.Field)
            {
                var value = (ComboBox.SelectedItem as ESignMergeField).value;
                SetComboValue(dest, value);
            }
        }

        /// <summary>
        /// Linear search through the target's items for the first entry with the same value. If
        /// none matches, the current selection stays. Every item must be an ESignMergeField, or the
        /// loop's cast throws.
        /// </summary>
        public static  void SetComboValue(DragControl ctrl, MergeFieldType value)
        {
            foreach (ESignMergeField item in ctrl.ComboBox.Items)
            {
                if (item.value == value)
                {
                    ctrl.ComboBox.SelectedItem = item;
                    return;
                }
            }
        }

        /// <summary>
        /// Both elements go straight into the grid's single cell rather than into the stack panel.
        /// No measuring happens, so ControlWidth is just 8.
        /// </summary>
        private void SetNoteLayout(string note)
        {
            this.LabelLong = "Note";
            this.LabelNote.Content = note;
            this.Children.Add(Label);
            this.Children.Add(LabelNote);
        }

        private void SetControlLayout(string contentLabel , List<ESignContact> contacts)
        {
            this.LabelLong = contentLabel;
            this.Label.Text =  contentLabel;
            
            if (Type == DraggableType.Field)
            { ComboBox.ItemsSource = GetMergeFieldDataSource(); }
            else
            { ComboBox.ItemsSource = contacts; }

            // Preselecting the first entry keeps SelectedItem non-null whenever the list has
            // items.
            if (ComboBox.Items.Count > 0) { ComboBox.SelectedIndex = 0; }
            this.StackPanel.Children.Add(Label);
            this.StackPanel.Children.Add(ComboBox);
            this.Children.Add(StackPanel);


            // Measuring against unlimited space yields each element's natural size before any
            // layout pass, so the widths below are known right away.
            this.Label.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));
            this.ComboBox.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));
            MaxLabelWidth = Label.DesiredSize.Width;
            MaxComboWidth = ComboBox.DesiredSize.Width;
            StackedHeight = Label.DesiredSize.Height + ComboBox.DesiredSize.Height;
            ControlHeight = Math.Max(ComboBox.DesiredSize.Height, Label.DesiredSize.Height);
        }

        /// <summary>
        /// Gathers each non-hidden enum value and its description into two parallel lists, then
        /// zips them into items. The list follows the order of Enum.GetValues, which is the sorted
        /// underlying values.
        /// </summary>
        private static List<ESignMergeField> GetMergeFieldDataSource()
        {
            var types = new List<MergeFieldType>();
            var names = new List<string>();
            foreach (MergeFieldType value in Enum.GetValues(typeof(MergeFieldType)))
            {
                if (!value.IsMergeFieldHidden())
                {
                    types.Add(value);
                    names.Add(value.GetDescriptionAttribute());
                }
            }

            return types.Zip(names, (x, y) => new ESignMergeField(){ value =x , fullName = y}).ToList();
        }

        /// <summary>
        /// Only a horizontal layout shrinks the caption, because there caption and drop-down share
        /// the width. A vertical layout always gets the full caption width.
        /// </summary>
        public void AdjustAccordingly(double width)
        {
            this.Width = width;
            if (Orientation == Orientation.Horizontal)
            {
                this.HorizontalAlignment= HorizontalAlignment.Center;
                // The caption absorbs the whole shortfall. Example: MaxLabelWidth 60 and
                // ControlWidth 188 at width 150 give 60 - 38 = 22. At width 100 the result is -28,
                // which is raised to the floor of 10.
                var temp = this.MaxLabelWidth - (ControlWidth - this.Width);
                if (this.Width < this.ControlWidth)
                {
                    Label.Width = temp > 10 ? temp : 10;
                    Label.Width = Label.Width > MaxLabelWidth ? MaxLabelWidth : Label.Width;
                }
                else
                {
                    Label.Width = MaxLabelWidth;
                }
            }
            else
            {
                Label.Width = MaxLabelWidth;
            }

        }

        /// <summary>
        /// Undoes AdjustAccordingly by returning to the measured natural widths.
        /// </summary>
        public void RestoreNormalSizeParameters()
        {
            this.Width = this.ControlWidth;
            Label.Width = MaxLabelWidth;
        }

        /// <summary>
        /// Detaches the mouse handlers attached by InitializeEventHandlers.
        /// </summary>
        public void Dispose()
        {
            this.ComboBox.MouseLeave -= ComboBox_MouseLeave;
            this.ComboBox.MouseEnter -= ComboBox_MouseEnter;
            GC.SuppressFinalize(this);
        }
    }
}
