/*
 * Drag state for one DragContainer: whether dragging is allowed, whether a drag is under way, and
 * the grab offset inside the box.
 */
using System.Windows;

namespace calneZa.Containers
{
    public class DragParameters
    {
        public bool AllowDrag { get; set; }
        public bool Dragging { get; set; }
        public Point DragPoint { get; set; }
    }
}
