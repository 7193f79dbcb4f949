/*
 * A rich-text note editor that loads RTF from a NoteViewModel and limits the text length. The
 * content is loaded in the editor's Loaded handler, not in the constructor. Each edit is measured
 * against MAX_POSITION; a note that is too long is cut to its first 1000 document positions, the
 * caret is clamped into the new range, and the popup flag is raised. The popup buttons, clicks and
 * close paths all clear the flag. Clicking the save item sends the full RTF out through
 * contentChanged.
 */
using SolroNor.Classes;
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Web;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using SolroNor.ViewModels;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.RichEdit;

namespace SolroNor.Controls
{
    /// <summary>
    /// Interaction logic for NoteControl.xaml
    /// </summary>
    public partial class NoteControl : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// WPF shares this default NoteViewModel across every NoteControl built without one.
        /// </summary>
        public static readonly DependencyProperty NoteViewModelProperty
            = DependencyProperty.Register("NoteViewModel", typeof(NoteViewModel), typeof(NoteControl),
                new FrameworkPropertyMetadata(new NoteViewModel()));

        public static readonly DependencyProperty DocumentStringProperty
            = DependencyProperty.Register("DocumentString", typeof(string), typeof(NoteControl),
                new FrameworkPropertyMetadata(String.Empty));

        /// <summary>
        /// Drives the limit popup; only the length check sets it true, and each popup handler sets
        /// it false.
        /// </summary>
        public static readonly DependencyProperty TextLimitPopupIsOpenProperty
            = DependencyProperty.Register("TextLimitPopupIsOpen", typeof(bool), typeof(NoteControl),
                new FrameworkPropertyMetadata(false));

        /// <summary>
        /// Length limit, measured with each line break counted as one character, and also the end
        /// of the range kept when trimming.
        /// </summary>
        private const int MAX_POSITION = 1000;

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged([CallerMemberName] String name = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        public NoteViewModel NoteViewModel
        {
            get { return (NoteViewModel)GetValue(NoteViewModelProperty); }
            set 
            { 
                SetValue(NoteViewModelProperty, value);
            }
        }

        public bool TextLimitPopupIsOpen
        {
            get { return (bool)GetValue(TextLimitPopupIsOpenProperty); }
            set { SetValue(TextLimitPopupIsOpenProperty, value); }
        }
        /// <summary>
        /// No view model is assigned, so the shared default NoteViewModel applies and the font-size
        /// list stays unset.
        /// </summary>
        public NoteControl()
        {
            InitializeComponent();
            richControl.Document.Sections[0].Margins.Top = 5;
        }

        public NoteControl(NoteViewModel noteControlViewModel)
        {
            InitializeComponent();
            NoteViewModel = noteControlViewModel;
            // Font sizes are assigned directly as the list's ItemsSource rather than bound.
            fontSizeSettings.ItemsSource = noteControlViewModel.FontSizes;
            richControl.Document.Sections[0].Margins.Top = 5;
        }

        /// <summary>
        /// Needs a NoteViewModel with RTF content, because loading the document happens here and
        /// not in the constructor.
        /// </summary>
        private void richControl_Loaded(object sender, EventArgs e)
        {
            richControl.RtfText = NoteViewModel.RTFDocumentString;
            // The top margin is set again after RtfText replaces the document.
            richControl.Document.Sections[0].Margins.Top = 5;
        }
        /// <summary>
        /// Raised only by the save item, with the full RTF text; it is not raised on each edit.
        /// </summary>
        public event EventHandler<NoteEventArgs> contentChanged;

        /// <summary>
        /// async void because this is an event handler.
        /// </summary>
        private async void richControl_ContentChanged(object sender, EventArgs e)
        {
            // Unsubscribes first, so replacing RtfText below does not re-enter this handler.
            richControl.ContentChanged -= richControl_ContentChanged;

            // Splitting on CRLF, LF or CR and joining with single spaces counts each line break as
            // one character; for example, "ab\r\ncd" counts as 5, so a note has to reach 1001 by
            // that count before it is cut.
            if (string.Join(" ", Regex.Split(richControl.Text, @"(?:\r\n|\n|\r)")).Length > MAX_POSITION)
            {
                // The caret is saved as an integer offset because the document is about to be
                // replaced.
                var position = richControl.Document.CaretPosition.ToInt();
                // Keeps the RTF of the first 1000 document positions, so the formatting of the
                // kept text survives.
                var richTextString = richControl.Document.GetRtfText(richControl.Document.CreateRange(0, MAX_POSITION));
                richControl.RtfText = richTextString;
                // Clamps the caret to the new end; a caret at 1010 in a document that now ends at
                // 1000 moves to 1000.
                richControl.Document.CaretPosition = richControl.Document.CreatePosition(Math.Min(position, richControl.Document.Range.End.ToInt()));

                TextLimitPopupIsOpen = true;
            }

            // BeginInvoke queues the re-subscription on the dispatcher, so the handler is attached
            // again only after work already queued there has run.
            await richControl.Dispatcher.BeginInvoke((Action)(() =>
            {
                richControl.ContentChanged += richControl_ContentChanged;
            }));
            richControl.Document.Sections[0].Margins.Top = 5;
        }

        private void btnOk_Click(object sender, RoutedEventArgs e)
        {
            TextLimitPopupIsOpen = false;
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            TextLimitPopupIsOpen = false;
        }

        private void textLimitPopup_MouseUp(object sender, RoutedEventArgs e)
        {
            TextLimitPopupIsOpen = false;
        }

        private void textLimitPopup_Closed(object sender, EventArgs e)
        {
            TextLimitPopupIsOpen = false;
        }

        /// <summary>
        /// Packs the current RTF into the event args; with no subscribers the click does nothing.
        /// </summary>
        private void FileSave_ItemClick(object sender, ItemClickEventArgs e)
        {
            NoteEventArgs args = new NoteEventArgs();
            args.DocumentData = richControl.RtfText;
            contentChanged?.Invoke(this, args);
        }
    }
}
