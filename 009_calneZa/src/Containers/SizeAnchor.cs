/*
 * Names three anchor points on the right edge, valued 0 to 2 in order.
 */
namespace calneZa.Containers
{
    public enum SizeAnchor
    {
        TopRight,
        MiddleRight,
        BottomRight
    }
}
