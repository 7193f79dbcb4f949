using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    /// <summary>
    /// Latest status of each filed form, giving the date both as a string and as a DateTime.
    /// </summary>
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("A107AB10-F171-4E7A-94DD-B593956DAF21")]
    public interface IEFTopStatusData
    {
        /// <summary>
        /// The return's client number.
        /// </summary>
        String ClientNum { get; }

        /// <summary>
        /// The form's electronic filing id.
        /// </summary>
        String EFId { get; }

        /// <summary>
        /// The form's electronic filing instance id.
        /// </summary>
        String InstanceId { get; }

        /// <summary>
        /// The submission id of the filing.
        /// </summary>
        String SubmissionId { get; }

        /// <summary>
        /// The current status of the form.
        /// </summary>
        String Status { get; }

        /// <summary>
        /// The current status date of the form in string.
        /// </summary>
        String StatusDateStr { get; }

        /// <summary>
        /// The current status date of the form in DateTime.
        /// </summary>
        DateTime StatusDate { get; }
    }
}
