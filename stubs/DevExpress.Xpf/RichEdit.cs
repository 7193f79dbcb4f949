// Stand-in for the DevExpress WPF rich text editor: a RichTextBox underneath, with the RTF and
// plain text of the document, ranges counted in characters, and the formatting commands.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;

namespace DevExpress.Xpf.RichEdit
{
    public class RichEditControl : ContentControl
    {
        public static readonly DependencyProperty BarManagerProperty = DependencyProperty.Register("BarManager", typeof(object), typeof(RichEditControl));

        private readonly RichTextBox box = new RichTextBox { VerticalScrollBarVisibility = ScrollBarVisibility.Auto };

        public RichEditControl()
        {
            Content = box;
            Document = new RichEditDocument(box);
            box.TextChanged += (s, e) => ContentChanged?.Invoke(this, EventArgs.Empty);
            Bind(RichEditUICommand.FontName, p => p != null, p => Apply(TextElement.FontFamilyProperty, new FontFamily(p.ToString())));
            Bind(RichEditUICommand.FontSize, p => p != null, p => Apply(TextElement.FontSizeProperty, Convert.ToDouble(p)));
            Bind(RichEditUICommand.Bold, p => true, p => Toggle(TextElement.FontWeightProperty, FontWeights.Bold, FontWeights.Normal));
            Bind(RichEditUICommand.Italic, p => true, p => Toggle(TextElement.FontStyleProperty, FontStyles.Italic, FontStyles.Normal));
            Bind(RichEditUICommand.Underline, p => true, p => Toggle(Inline.TextDecorationsProperty, TextDecorations.Underline, null));
            Bind(RichEditUICommand.Strikeout, p => true, p => Toggle(Inline.TextDecorationsProperty, TextDecorations.Strikethrough, null));
            Bind(RichEditUICommand.ForeColor, p => p is Color, p => Apply(TextElement.ForegroundProperty, new SolidColorBrush((Color)p)));
            Bind(RichEditUICommand.BackColor, p => p is Color, p => Apply(TextElement.BackgroundProperty, new SolidColorBrush((Color)p)));
        }

        public event EventHandler ContentChanged;

        public object BarManager { get { return GetValue(BarManagerProperty); } set { SetValue(BarManagerProperty, value); } }

        public RichEditDocument Document { get; }

        /// <summary>The whole document as RTF; setting it replaces the document.</summary>
        public string RtfText
        {
            get { return Document.GetRtfText(Document.CreateRange(0, int.MaxValue)); }
            set
            {
                var all = new TextRange(box.Document.ContentStart, box.Document.ContentEnd);
                if (string.IsNullOrEmpty(value)) all.Text = "";
                else using (var stream = new MemoryStream(Encoding.UTF8.GetBytes(value))) all.Load(stream, DataFormats.Rtf);
            }
        }

        public string Text => new TextRange(box.Document.ContentStart, box.Document.ContentEnd).Text;

        private void Bind(RoutedUICommand command, Func<object, bool> canExecute, Action<object> execute)
        {
            CommandBindings.Add(new CommandBinding(command, (s, e) => execute(e.Parameter), (s, e) => e.CanExecute = canExecute(e.Parameter)));
        }

        private void Apply(DependencyProperty property, object value) => box.Selection.ApplyPropertyValue(property, value);

        private void Toggle(DependencyProperty property, object on, object off) =>
            Apply(property, Equals(box.Selection.GetPropertyValue(property), on) ? off : on);
    }

    public class RichEditDocument
    {
        private readonly RichTextBox box;

        internal RichEditDocument(RichTextBox box)
        {
            this.box = box;
            Sections = new List<Section> { new Section(box.Document) };
        }

        public IList<Section> Sections { get; }

        public DocumentPosition CaretPosition
        {
            get { return new DocumentPosition(Offset(box.CaretPosition)); }
            set { box.CaretPosition = Pointer(value.ToInt()); }
        }

        /// <summary>length characters from the start-th (both cut to the document's end).</summary>
        public DocumentRange CreateRange(int start, int length) => new DocumentRange(start, length);

        public DocumentPosition CreatePosition(int start) => new DocumentPosition(start);

        /// <summary>The whole document.</summary>
        public DocumentRange Range => CreateRange(0, Offset(box.Document.ContentEnd));

        public string GetRtfText(DocumentRange range)
        {
            var text = new TextRange(Pointer(range.Start.ToInt()), Pointer(range.End.ToInt()));
            using (var stream = new MemoryStream())
            {
                text.Save(stream, DataFormats.Rtf);
                return Encoding.UTF8.GetString(stream.ToArray());
            }
        }

        private int Offset(TextPointer position)
        {
            int count = 0;
            for (TextPointer p = box.Document.ContentStart.GetInsertionPosition(LogicalDirection.Forward);
                 p != null && p.CompareTo(position) < 0; p = p.GetNextInsertionPosition(LogicalDirection.Forward))
                count++;
            return count;
        }

        private TextPointer Pointer(int offset)
        {
            TextPointer p = box.Document.ContentStart.GetInsertionPosition(LogicalDirection.Forward);
            for (int i = 0; i < offset; i++)
            {
                TextPointer next = p.GetNextInsertionPosition(LogicalDirection.Forward);
                if (next == null) break;
                p = next;
            }
            return p;
        }
    }

    public class DocumentPosition
    {
        private readonly int offset;
        internal DocumentPosition(int offset) { this.offset = offset; }
        public int ToInt() => offset;
    }

    public class DocumentRange
    {
        internal DocumentRange(int start, int length)
        {
            Start = new DocumentPosition(start);
            Length = length;
        }

        public DocumentPosition Start { get; }
        public int Length { get; }
        public DocumentPosition End => new DocumentPosition((int)Math.Min((long)Start.ToInt() + Length, int.MaxValue));
    }

    public class Section
    {
        internal Section(FlowDocument document) { Margins = new SectionMargins(document); }
        public SectionMargins Margins { get; }
    }

    public class SectionMargins
    {
        private readonly FlowDocument document;
        internal SectionMargins(FlowDocument document) { this.document = document; }

        public float Top
        {
            get { return (float)document.PagePadding.Top; }
            set { var p = document.PagePadding; document.PagePadding = new Thickness(p.Left, value, p.Right, p.Bottom); }
        }
    }

    /// <summary>The editor's formatting commands, for the bar items to bind to.</summary>
    public class RichEditUICommand
    {
        internal static readonly RoutedUICommand FontName = new RoutedUICommand("Font", "FormatFontName", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand FontSize = new RoutedUICommand("Font Size", "FormatFontSize", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand Bold = new RoutedUICommand("Bold", "FormatFontBold", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand Italic = new RoutedUICommand("Italic", "FormatFontItalic", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand Underline = new RoutedUICommand("Underline", "FormatFontUnderline", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand Strikeout = new RoutedUICommand("Strikeout", "FormatFontStrikeout", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand ForeColor = new RoutedUICommand("Font Color", "FormatFontForeColor", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand BackColor = new RoutedUICommand("Highlight", "FormatFontBackColor", typeof(RichEditUICommand));
        internal static readonly RoutedUICommand FontForm = new RoutedUICommand("Font...", "ShowFontForm", typeof(RichEditUICommand));

        public ICommand FormatFontName => FontName;
        public ICommand FormatFontSize => FontSize;
        public ICommand FormatFontBold => Bold;
        public ICommand FormatFontItalic => Italic;
        public ICommand FormatFontUnderline => Underline;
        public ICommand FormatFontStrikeout => Strikeout;
        public ICommand FormatFontForeColor => ForeColor;
        public ICommand FormatFontBackColor => BackColor;
        /// <summary>The font dialog: the stand-in has none, so nothing handles this command.</summary>
        public ICommand ShowFontForm => FontForm;
    }
}
