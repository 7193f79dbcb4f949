// Does ProFile's part for 022's plug-in: opens a client file, creates the plug-in, lets it add its menu, runs the menu
// actions given (all of them when none are) on the client as ProFile does when the user picks them, then saves the
// client and closes, as ProFile does when the client is closed.
//   mono ProFileHost.exe <client file> [SendPDF|SendInvoice|UpdateClient|CreateTimeCard ...]
using System;
using System.Linq;
using profile;

internal static class Program
{
    [STAThread]
    private static int Main(string[] args)
    {
        if (args.Length == 0)
        {
            Console.Error.WriteLine("usage: ProFileHost.exe <client file> [action ...]");
            return 2;
        }
        var services = new ProfileServices();
        services.CurrentClient = services.OpenClient(args[0]);

        IProfilePlugIn plugIn = new ProFilePlugin.PelriNorPlugIn();
        plugIn.Initialize();
        bool showQuickStart = false, go = true;
        plugIn.AppOpen(ref showQuickStart, ref go);
        var menu = services.get_MenuItem("PelriNorMenu");
        Console.WriteLine(menu.Caption + " menu: " + string.Join(", ", menu.SubItems.Select(x => x.Name + " (" + x.Caption + ")")));

        foreach (var action in args.Length > 1 ? args.Skip(1) : menu.SubItems.Select(x => x.Name))
        {
            bool handled = false;
            Console.WriteLine("Running " + action);
            plugIn.ExecuteAction(action, ref handled);
        }

        services.CurrentClient.Save();
        bool canClose = true;
        plugIn.AppCloseQuery(ref canClose);
        plugIn.AppClose();
        return 0;
    }
}
