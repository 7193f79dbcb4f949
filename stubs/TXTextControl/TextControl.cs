// Stand-in for TX Text Control's TextControl (not served): a document loaded from HTML and saved as plain text or as
// HTML, which is what 002's AutoEngine asks of it to make a template's plain and HTML views. No window is made: the
// control runs on the caller's thread.
using System;
using System.Net;
using System.Text.RegularExpressions;

namespace TXTextControl
{
    public enum StringStreamType { HTMLFormat, PlainText }

    public enum ImageSaveMode { DisableImages }

    public enum CssSaveMode { Inline }

    public class SaveSettings
    {
        public ImageSaveMode? ImageSaveMode { get; set; }
        public CssSaveMode? CssSaveMode { get; set; }
    }

    public class TextControl : IDisposable
    {
        private string html = "";

        public bool IsDisposed { get; private set; }

        public void CreateControl() { }

        public object Invoke(Delegate method) => method.DynamicInvoke();

        /// <summary>Loads an HTML document: the content of its body (all of it when it has none).</summary>
        public void Load(string text, StringStreamType type)
        {
            var body = Regex.Match(text ?? "", @"<body[^>]*>(.*)</body>", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            html = (body.Success ? body.Groups[1].Value : text ?? "").Trim();
            html = Regex.Replace(html, @"<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
        }

        /// <summary>HTML: the document's HTML (without images when the settings say so); plain text: its text, a line per paragraph.</summary>
        public void Save(out string text, StringStreamType type, SaveSettings settings)
        {
            if (type == StringStreamType.HTMLFormat)
            {
                text = settings?.ImageSaveMode == TXTextControl.ImageSaveMode.DisableImages
                    ? Regex.Replace(html, @"<img[^>]*>", "", RegexOptions.IgnoreCase) : html;
                return;
            }
            var s = Regex.Replace(html, @"\s*\n\s*", " ");
            s = Regex.Replace(s, @"<br\s*/?>|</(p|div|li|tr|h[1-6])>", "\n", RegexOptions.IgnoreCase);
            s = WebUtility.HtmlDecode(Regex.Replace(s, "<[^>]*>", ""));
            text = Regex.Replace(s, @"[ \t]*\n[ \t]*", "\n").Trim('\n', ' ');
        }

        public void Dispose() => IsDisposed = true;
    }
}
