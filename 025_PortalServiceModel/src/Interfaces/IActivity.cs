/*
 * Contract for objects that carry a History of Activity entries, which callers can both read and
 * replace.
 */
using PortalServiceModel.Classes;
using System.Collections.Generic;

namespace PortalServiceModel.Interfaces
{
    public interface IActivity
    {
        ICollection<Activity> History { get; set; }
    }
}
