/*
 * Declares an empty attribute with no members and no usage restrictions.
 */
using System;

namespace calneZa.Attributes
{
    public class MergeFieldHidden : Attribute
    {
        
    }
}
