// Stand-in for the ProFile tax program's COM interop (Interop.profile): the services object through which a
// plug-in reaches the running program (its menus, the client open in it, printing). The program can't be had;
// "the running program" is this process: its menu bar and its open client are kept here, and a host (such as
// examples/ProFileHost) opens the client and calls the plug-in as ProFile would.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace profile
{
    public interface IProfileMenu
    {
        string Name { get; }
        string Caption { get; set; }
        IList<IProfileMenu> SubItems { get; }
        /// <summary>A new menu beside this one (after it when After is set), in the same menu.</summary>
        IProfileMenu Insert(string Name, bool After);
        IProfileMenu AddSubItem(string Name);
    }

    public interface IProfileServices2
    {
        /// <summary>Prints the client's return; ToPDF writes it as "&lt;client name&gt;.pdf" beside the client file.</summary>
        void PrintFile(IProfileClient Client, bool ToPDF);
    }

    public class ProfileServices
    {
        private static readonly ProfileMenu menuBar = new ProfileMenu(null, "MenuBar");
        private static IProfileClient currentClient;

        static ProfileServices()
        {
            menuBar.AddSubItem("FileMenu").AddSubItem("FilePrintPDFItem");
            menuBar.AddSubItem("OptionsMenu");
        }

        /// <summary>The client open in the program, or null.</summary>
        public IProfileClient CurrentClient
        {
            get => currentClient;
            set => currentClient = value;
        }

        /// <summary>The menu or menu item with this name, or null.</summary>
        public IProfileMenu get_MenuItem(string Name) => menuBar.Find(Name);

        /// <summary>Opens a client file; a password-protected one needs its password.</summary>
        public IProfileClient OpenClient(string FileName, string Password = null) => ProfileClient.Open(FileName, Password);

        /// <summary>A new, empty client of the module (T1, T2, T3, FX) that Save writes to FileName.</summary>
        public IProfileClient NewClient(string FileName, string FileDescription) => ProfileClient.Create(FileName, FileDescription);
    }

    public class ProfileServicesClass : ProfileServices, IProfileServices2
    {
        public void PrintFile(IProfileClient Client, bool ToPDF)
        {
            if (!ToPDF) throw new NotSupportedException("Only printing to PDF is stood in.");
            var client = (ProfileClient)Client;
            var name = client.PrintName();
            foreach (var c in "*\\/<>:?.") name = name.Replace(c.ToString(), "");
            WritePdf(Path.Combine(client.Folder, name + ".pdf"), client.PrintLines());
        }

        /// <summary>A one-page PDF holding the lines as text.</summary>
        private static void WritePdf(string path, string[] lines)
        {
            var text = new StringBuilder("BT /F1 10 Tf 50 780 Td 14 TL");
            foreach (var line in lines)
                text.Append(" (").Append(line.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)")).Append(") '");
            text.Append(" ET");
            var objects = new[]
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 4 0 R >> >> /Contents 5 0 R >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>",
                "<< /Length " + Encoding.ASCII.GetByteCount(text.ToString()) + " >>\nstream\n" + text + "\nendstream",
            };
            var pdf = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            for (int i = 0; i < objects.Length; i++)
            {
                offsets.Add(Encoding.ASCII.GetByteCount(pdf.ToString()));
                pdf.Append(i + 1).Append(" 0 obj\n").Append(objects[i]).Append("\nendobj\n");
            }
            var xref = Encoding.ASCII.GetByteCount(pdf.ToString());
            pdf.Append("xref\n0 ").Append(objects.Length + 1).Append("\n0000000000 65535 f \n");
            foreach (var o in offsets) pdf.Append(o.ToString("D10")).Append(" 00000 n \n");
            pdf.Append("trailer\n<< /Size ").Append(objects.Length + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
            File.WriteAllText(path, pdf.ToString(), Encoding.ASCII);
        }
    }

    internal class ProfileMenu : IProfileMenu
    {
        private readonly ProfileMenu parent;

        internal ProfileMenu(ProfileMenu parent, string name)
        {
            this.parent = parent;
            Name = name;
            Caption = name;
        }

        public string Name { get; }
        public string Caption { get; set; }
        public IList<IProfileMenu> SubItems { get; } = new List<IProfileMenu>();

        public IProfileMenu Insert(string Name, bool After)
        {
            var menu = new ProfileMenu(parent, Name);
            parent.SubItems.Insert(parent.SubItems.IndexOf(this) + (After ? 1 : 0), menu);
            return menu;
        }

        public IProfileMenu AddSubItem(string Name)
        {
            var menu = new ProfileMenu(this, Name);
            SubItems.Add(menu);
            return menu;
        }

        internal ProfileMenu Find(string name) =>
            Name == name ? this : SubItems.Cast<ProfileMenu>().Select(x => x.Find(name)).FirstOrDefault(x => x != null);
    }
}
