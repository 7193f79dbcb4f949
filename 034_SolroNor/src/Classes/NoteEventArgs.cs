/*
 * Event payload carrying a note document; NoteControl fills it with RTF text.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace SolroNor.Classes
{
    public class NoteEventArgs : EventArgs
    {
        public string DocumentData { get; set; }
    }
}
