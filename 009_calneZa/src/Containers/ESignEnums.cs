/*
 * Enumerations for the kinds of boxes placed on an e-sign document, each with a Description text,
 * and for the document control's modes.
 */
using System.ComponentModel;

namespace calneZa.Containers
{
    public enum DraggableType
    {
        [Description("Note")]
        Note,
        [Description("Signature")]
        Signature,
        [Description("Date")]
        Date,
        [Description("Initials")]
        Initials,
        [Description("Merge Field")]
        Field,
        [Description("Print Name")]
        PrintName,
        [Description("Source")]
        Source
    }

    /// <summary>
    /// Code pairs Template with TemplatePreview, and Default with DefaultPreview, when choosing
    /// behavior.
    /// </summary>
    public enum ESignControlMode
    {
        Default,
        Template,
        DefaultPreview,
        TemplatePreview
    }
}
