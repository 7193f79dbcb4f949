using System.Collections.Generic;
using System.Linq;

namespace Renbevia.DotNetDSI
{
    public class ConnectionSetting
    {
        // Create a connection setting with the specified status.
        public ConnectionSetting(ConnectionSettingStatus status)
        {
            Status = status;
            // Defaults to an empty label rather than null.
            Label = "";
        }
        
        // Get/Set the label of the connection setting.
        public string Label
        {
            get;
            set;
        }
        
        // Get the status of the connection setting.
        public ConnectionSettingStatus Status { get; private set; }
        
        /// <summary>
        /// Starts as an empty list, so a new setting has zero values until assigned; the setter's
        /// non-empty rule applies only to assigned lists.
        /// </summary>
        private IList<object> m_Values = new List<object>();
        
        // Get/Set the value(s) of the connection setting.
        public IList<object> Values
        {
            get
            {
                return m_Values;
            }
            set
            {
                Utilities.NullCheck("value", value);
                if (0 == value.Count)
                {
                    throw ExceptionBuilder.CreateException(Properties.Resources.CONN_SETTINGS_EMPTY);
                }
                // A processed setting must hold exactly one value, so a list of two or more is
                // rejected here even though it passed the empty check above.
                if (IsProcessed() && 1 != value.Count)
                {
                    throw ExceptionBuilder.CreateException(Properties.Resources.CONN_SETTINGS_PROCMULTIPLE);
                }
                foreach (object obj in value)
                {
                    if (null == obj)
                    {
                        throw ExceptionBuilder.CreateException(Properties.Resources.CONN_SETTINGS_ONENULL);
                    }
                }
                // The assigned list itself is kept, not a copy, so later changes through the
                // caller's reference bypass these checks.
                this.m_Values = value;
            }
        }

        // Gets the optionality of the connection setting.
        public bool IsOptional()
        {
            return ConnectionSettingStatus.Optional == Status;
        }

        // Gets the processedness of the connection setting.
        public bool IsProcessed()
        {
            return ConnectionSettingStatus.Processed == Status;
        }

        // Gets the requiredness of the connection setting.
        public bool IsRequired()
        {
            return ConnectionSettingStatus.Required == Status;
        }
    }
}
