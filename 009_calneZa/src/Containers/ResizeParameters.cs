/*
 * Resize state for one DragContainer: whether resizing is allowed, whether one is under way, and
 * which edge anchor is held.
 */
namespace calneZa.Containers
{
    public class ResizeParameters
    {
        public bool ResizeMode { get; set; }

        public bool AllowSize { get; set; }
        public bool Resizing { get; set; }
        public SizeAnchor SizeAnchor { get; set; }
    }
}
