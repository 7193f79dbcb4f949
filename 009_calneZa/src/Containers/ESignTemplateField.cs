using System.Windows;

namespace calneZa.Containers
{
    /// <summary>
    /// One field of a template (GenerateTemplate writes a JSON list of these, UseTemplate reads
    /// it back): its type, signer flags, position and size in device pixels, page and click point.
    /// </summary>
    public class ESignTemplateField
    {
        public DraggableType Type { get; set; }
        public MergeFieldType MergeFieldType { get; set; }
        public bool IsSecondary { get; set; }
        public bool IsEmployee { get; set; }
        public double Left { get; set; }
        public double Top { get; set; }
        public double Width { get; set; }
        public double Height { get; set; }
        public int PageNum { get; set; }
        public Point ItemPlaceHolderCorrds { get; set; }
    }
}
