/*
 * Holds one audit record for an entity and gathers its changed fields into a small XML tree, then
 * turns the record into an INSERT statement for the AuditData table. Auditor fills the record
 * through CreateXML, one call per field, before it calls GetSQLInsertCMD.
 */
using System;
using System.Xml.Linq;

namespace PririRia
{
    /// <summary>
    /// The stored value is each member's integer (Create is 0, EmailLog is 4), and Auditor sorts
    /// records by it before writing them.
    /// </summary>
    public enum AuditType
    {
        Create,
        Update,
        Read,
        Delete,
        EmailLog
    }

    public class AuditData
    {
        public int ObjectID { get; set; }   
        public string Object { get; set; }
        public AuditType AuditType { get; set; }
        public int AuditedBy { get; set; }
        public DateTime AuditDate { get; set; }
        public XElement Data { get; set; }

        public AuditData(string AppName)
        {
            // AppName must not be null; spaces are removed, so "My App" is stored as "MyApp".
            Data = new XElement(XName.Get("b"),
                   new XAttribute("App", AppName.Replace(" ", "")));
        }

        /// <summary>
        /// A repeated fieldName updates the existing entry: only the new value changes and the
        /// first old value stays, so CreateXML("Qty","1","2") then CreateXML("Qty","2","3") leaves
        /// old 1 and new 3.
        /// </summary>
        public void CreateXML(string fieldName, string oldValue, string newValue)
        {
            XElement fld = null;
            foreach (XElement element in Data.Elements())
            {
                if (element.Name == XName.Get("f") && element.Attribute(XName.Get("n")).Value == fieldName)
                {
                    fld = element;
                    break;
                }
            }
            if (fld == null)
            {
                fld = new XElement(XName.Get("f"));
                fld.Add(new XAttribute(XName.Get("n"), fieldName));
                // A null value is written as the text NULL through nz.
                fld.Add(new XElement(XName.Get("o"), nz(oldValue, "NULL")));
                fld.Add(new XElement(XName.Get("n"), nz(newValue, "NULL")));
                Data.Add(fld);
            }
            else
            {
                fld.Element(XName.Get("n")).SetValue(nz(newValue, "NULL"));
            }
        }

        public String GetSQLInsertCMD(int ComputerNameID, int ComputerLoginNameID)
        {
            // The enum is written as its integer and the date with milliseconds, and apostrophes
            // are removed from the XML text before it is placed inside quotes.
            return "INSERT INTO AuditData (Object, ObjectID, AuditType, AuditedBy, AuditDate, AuditData, ComputerID, ComputerLoginNameID) VALUES ('" + Object + "', " + ObjectID + ", " + Convert.ToInt32(this.AuditType) + ", " + AuditedBy + ", '" + AuditDate.ToString("yyyy-MM-dd HH:mm:ss.fff") + "', '" + Data.ToString().Replace("'", "") + "', " + ComputerNameID + "," + ComputerLoginNameID + ")";
        }

        /// <summary>
        /// Returns retVal when value is null or DBNull.Value, and otherwise returns value
        /// unchanged.
        /// </summary>
        public object nz(object value, object retVal)
        {
            if (value == null)
            {
                return retVal;
            }
            else
            {
                if (value == DBNull.Value)
                {
                    return retVal;
                }
                else
                {

                    return value;
                }
            }
        }

    }
}
