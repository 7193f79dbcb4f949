/*
 * Holds a note's rich-text content as an RTF string for binding, along with the font sizes offered
 * for editing it.
 */
using System.Collections.Generic;
using DevExpress.Xpf.RichEdit;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace SolroNor.ViewModels
{
    public class NoteViewModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        /// <summary>
        /// Only the string constructor sets this. After the parameterless constructor it stays
        /// null.
        /// </summary>
        public IEnumerable<double?> FontSizes { get; protected set; }

        private string _documentString;
        public string RTFDocumentString
        {
            get => _documentString; set
            {
                _documentString = value; OnPropertyChanged("RTFDocumentString");
            }
        }

        public NoteViewModel()
        {

        }

        public NoteViewModel(string documentString)
        {
            // Twenty-four sizes: 8 to 20 in steps of 1, then even sizes up to 40, then 44.
            FontSizes = new double?[] { 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 22, 24, 26, 28, 30, 32, 34, 36, 38, 40, 44 };
            RTFDocumentString = documentString;
        }
    }
}
