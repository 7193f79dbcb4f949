using System;
using System.Collections.Generic;
using calneZa.Containers;

namespace calneZa.Events
{
    public class ModeChangedEventArgs : EventArgs
    {
        public ESignControlMode Mode { get; set; }
    }

    public class PdfLoadedEventArgs : EventArgs
    {
        public PdfLoadedEventArgs(string file, PDFPageData pageData)
        {
            File = file;
            PageData = pageData;
        }

        public string File { get; }
        public PDFPageData PageData { get; }
    }

    public class LoadProgressEventArgs : EventArgs
    {
        /// <summary>page is zero-based; total is the document's page count.</summary>
        public LoadProgressEventArgs(int page, int total)
        {
            Page = page;
            Total = total;
        }

        public int Page { get; }
        public int Total { get; }
    }

    public class LoadFailedEventArgs : EventArgs
    {
        public LoadFailedEventArgs(Exception exception)
        {
            Exception = exception;
        }

        public Exception Exception { get; }
    }

    /// <summary>The field (placement) that a field event is about.</summary>
    public abstract class FieldEventArgs : EventArgs
    {
        protected FieldEventArgs(DragContainer field)
        {
            Field = field;
        }

        public DragContainer Field { get; }
    }

    public class FieldCreatedEventArgs : FieldEventArgs
    {
        public FieldCreatedEventArgs(DragContainer field) : base(field) { }
    }

    public class FieldMovedEventArgs : FieldEventArgs
    {
        public FieldMovedEventArgs(DragContainer field) : base(field) { }
    }

    public class FieldResizedEventArgs : FieldEventArgs
    {
        public FieldResizedEventArgs(DragContainer field) : base(field) { }
    }

    public class FieldDuplicatedEventArgs : FieldEventArgs
    {
        public FieldDuplicatedEventArgs(DragContainer field) : base(field) { }
    }

    public class FieldDeletedEventArgs : FieldEventArgs
    {
        public FieldDeletedEventArgs(DragContainer field) : base(field) { }
    }

    public class MainCanvasClearedEventArgs : EventArgs
    {
    }

    public class TemplateLoadedEventArgs : EventArgs
    {
        public TemplateLoadedEventArgs(string template)
        {
            Template = template;
        }

        public string Template { get; }
    }

    public class DocumentSentToCloudEventArgs : EventArgs
    {
        public DocumentSentToCloudEventArgs(string file, int signerCount)
        {
            File = file;
            SignerCount = signerCount;
        }

        public string File { get; }
        public int SignerCount { get; }
    }

    public class DocumentFailedToSendToCloudEventArgs : EventArgs
    {
        public DocumentFailedToSendToCloudEventArgs(Exception exception)
        {
            Exception = exception;
        }

        public Exception Exception { get; }
    }

    /// <summary>
    /// Asks the host for a signer's knowledge-base questions: each is (text, answer, is a date).
    /// </summary>
    public class KnowledgeBaseQuestionsEventArgs : EventArgs
    {
        public KnowledgeBaseQuestionsEventArgs(int contactID, int altContactID)
        {
            ContactID = contactID;
            AltContactID = altContactID;
        }

        public int ContactID { get; }
        public int AltContactID { get; }
        public List<Tuple<string, string, bool>> Questions { get; } = new List<Tuple<string, string, bool>>();
    }
}
