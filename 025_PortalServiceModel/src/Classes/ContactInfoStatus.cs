/*
 * Levels for a contact detail, with fixed integer values 0 to 2.
 */
using System.ComponentModel.DataAnnotations;

namespace PortalServiceModel.Classes
{
    public enum ContactInfoStatus
    {
        /// <summary>
        /// Zero, so an unset field of this type defaults to None.
        /// </summary>
        None = 0,
        Visible = 1,
        Required = 2,
    }
}
