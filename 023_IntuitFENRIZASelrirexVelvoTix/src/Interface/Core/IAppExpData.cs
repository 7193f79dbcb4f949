using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core
{
    /// <summary>
    /// Represents the IAppExpData.
    /// </summary>
    [ComVisible(true)]
    [Guid("B7B395AF-A3D9-4AC9-AF86-680B26B551EF")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IAppExpData
    {
        /// <summary>
        /// Gets or sets a <see cref="TaxReturnID"/>.
        /// </summary>
        Guid TaxReturnID
        {
            // This is a Guid, while every other property here is a string, so COM clients see it
            // as a GUID structure rather than as text.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="AnalyzerVersion"/>.
        /// </summary>
        string AnalyzerVersion
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="PercentCompleteCounter"/>.
        /// </summary>
        string PercentCompleteCounter
        {
            // This is held as a string even though it reads as a counter, so any numeric parsing
            // falls to the caller.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DoesNotesExist"/>.
        /// </summary>
        string DoesNotesExist
        {
            // The flag-like members of this interface are strings rather than bools, so their true
            // and false encodings come from the implementation and must match what stored data
            // holds.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="HasMissingDataTagged"/>.
        /// </summary>
        string HasMissingDataTagged
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="DatabaseReportState"/>.
        /// </summary>
        string DatabaseReportState
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsEFErrorsDisabled"/>.
        /// </summary>
        string IsEFErrorsDisabled
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="CustomFilter"/>.
        /// </summary>
        string CustomFilter
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsDisplayForEFiling"/>.
        /// </summary>
        string IsDisplayForEFiling
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="IsREPAccessAuthorized"/>.
        /// </summary>
        string IsREPAccessAuthorized
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="ClientPassword"/>.
        /// </summary>
        string ClientPassword
        {
            // This carries a client credential as plain string data through COM, so keep it out of
            // log4net output and serialized dumps.
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="EorganizerReceived"/>.
        /// </summary>
        string EorganizerReceived
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets a <see cref="EorganizerSent"/>.
        /// </summary>
        string EorganizerSent
        {
            get;
            set;
        }
    }
}
