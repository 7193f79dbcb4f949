using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    /// <summary>
    /// Represents the IToDo.
    /// </summary>
    [ComVisible(true)]
    [Guid("A13C5C3F-E2F3-4DA5-BECD-69C4C880889E")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IToDo
    {
        /// <summary>
        /// Gets or sets a <see cref="ToDoID"/>.
        /// </summary>
        int ToDoID
        {
            // The caller sets this value on a dual COM interface, so it is exposed to both
            // early-bound and late-bound (IDispatch) clients.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="PreparerID"/>.
        /// </summary>
        int PreparerID
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CreatedOn"/>.
        /// </summary>
        DateTime CreatedOn
        {
            // This is a non-nullable DateTime, so an unset value reads as DateTime.MinValue rather
            // than as null.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CompletedOn"/>.
        /// </summary>
        DateTime CompletedOn
        {
            // This is non-nullable, so an open item cannot hold null here and needs some sentinel
            // date agreed with the implementation.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Status"/>.
        /// </summary>
        bool Status
        {
            // Marshalled to COM as VARIANT_BOOL, where true is -1 rather than 1.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Description"/>.
        /// </summary>
        string Description
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="Priority"/>.
        /// </summary>
        int Priority
        {
            get;
            set;
        }
    }
}
