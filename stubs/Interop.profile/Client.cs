// Stand-in for the ProFile tax program's COM interop (Interop.profile): a client (one return file) as ProFile
// opens it. The program can't be had, so a client file here is a small XML file of its own:
//   <ProFileClient module="T1" password=""><Field code="T1Info.S[3]">Ann</Field><UserData name="ContactId">5</UserData></ProFileClient>
// module is the file's description (T1, T2, T3, FX or one the preparer typed, e.g. "2015 T1"); a non-empty
// password protects the file. Field codes name their type: ".S[" text, ".N[" number, any other a date (yyyy-MM-dd);
// a field the file doesn't hold reads as ProFile's empty value ("", 0 or 30/12/1899).
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace profile
{
    public interface IProfileModule
    {
        string FileDescription { get; }
    }

    public interface IProfileFile
    {
        /// <summary>The file's path as ProFile gives it, in Windows form (backslashes).</summary>
        string FileName { get; }
        IProfileModule ProfileModule { get; }
    }

    public interface IProfileClient
    {
        IProfileFile ProFileFile { get; }
        object get_Field(string FieldCode);
        void set_Field(string FieldCode, object Value);
        object get_UserData(string Name);
        void set_UserData(string Name, object Value);
        /// <summary>Writes the client back to its file.</summary>
        void Save();
    }

    internal class ProfileClient : IProfileClient, IProfileFile, IProfileModule
    {
        private static readonly DateTime EmptyDate = new DateTime(1899, 12, 30);
        private readonly string path;
        private readonly XElement root;

        private ProfileClient(string path, XElement root)
        {
            this.path = path;
            this.root = root;
        }

        /// <summary>The file in this machine's form; ProFile's Windows paths work as well.</summary>
        internal static string LocalPath(string fileName) =>
            Path.DirectorySeparatorChar == '/' ? fileName.Replace('\\', '/') : fileName;

        internal static ProfileClient Open(string fileName, string password)
        {
            var local = LocalPath(fileName);
            XElement root;
            try { root = XElement.Load(local); }
            catch (System.Xml.XmlException) { throw new InvalidDataException(fileName + " is not a ProFile client file."); }
            if (root.Name != "ProFileClient") throw new InvalidDataException(fileName + " is not a ProFile client file.");
            var filePassword = (string)root.Attribute("password") ?? "";
            if (filePassword != "" && filePassword != password)
                throw new UnauthorizedAccessException(fileName + " is password protected.");
            return new ProfileClient(local, root);
        }

        internal static ProfileClient Create(string fileName, string fileDescription)
        {
            return new ProfileClient(LocalPath(fileName), new XElement("ProFileClient", new XAttribute("module", fileDescription), new XAttribute("password", "")));
        }

        public IProfileFile ProFileFile => this;
        public IProfileModule ProfileModule => this;
        public string FileName => Path.GetFullPath(path).Replace('/', '\\');
        public string FileDescription => (string)root.Attribute("module") ?? "";

        public object get_Field(string FieldCode)
        {
            var e = root.Elements("Field").FirstOrDefault(x => (string)x.Attribute("code") == FieldCode);
            if (FieldCode.Contains(".S[")) return e == null ? "" : e.Value;
            if (FieldCode.Contains(".N[")) return e == null ? 0.0 : double.Parse(e.Value, CultureInfo.InvariantCulture);
            return e == null ? EmptyDate : DateTime.ParseExact(e.Value, "yyyy-MM-dd", CultureInfo.InvariantCulture);
        }

        public void set_Field(string FieldCode, object Value)
        {
            var text = Value is DateTime d ? d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : Convert.ToString(Value, CultureInfo.InvariantCulture);
            Set("Field", "code", FieldCode, text);
        }

        public object get_UserData(string Name) =>
            root.Elements("UserData").FirstOrDefault(x => (string)x.Attribute("name") == Name)?.Value;

        public void set_UserData(string Name, object Value) => Set("UserData", "name", Name, Convert.ToString(Value, CultureInfo.InvariantCulture));

        private void Set(string element, string key, string name, string value)
        {
            var e = root.Elements(element).FirstOrDefault(x => (string)x.Attribute(key) == name);
            if (e == null) root.Add(e = new XElement(element, new XAttribute(key, name)));
            e.Value = value ?? "";
        }

        public void Save()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(path)));
            root.Save(path);
        }

        /// <summary>The name ProFile gives the client's printouts: the corporation or trust, else "Last, First".</summary>
        internal string PrintName()
        {
            switch (FileDescription)
            {
                case "T2": return (string)get_Field("T2Info.S[1]");
                case "T3": return (string)get_Field("T3Info.S[1]");
            }
            string first = (string)get_Field("T1Info.S[3]"), last = (string)get_Field("T1Info.S[4]");
            return first != "" && last != "" ? last + ", " + first : first + last;
        }

        internal string[] PrintLines() =>
            new[] { FileDescription + " return: " + PrintName() }
                .Concat(root.Elements("Field").Select(x => (string)x.Attribute("code") + ": " + x.Value)).ToArray();

        internal string Folder => Path.GetDirectoryName(Path.GetFullPath(path));
    }
}
