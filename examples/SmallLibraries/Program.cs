using System;

namespace SmallLibraries.Example
{
    /// <summary>
    /// mono SmallLibraries.Example.exe sso | deps | evrorix | audit "connection string"
    /// </summary>
    public static class Program
    {
        public static int Main(string[] args)
        {
            switch (args.Length > 0 ? args[0] : "")
            {
                case "sso":
                    SsoExample.Run();
                    return 0;
                case "deps":
                    DependenciesExample.Run();
                    return 0;
                case "evrorix":
                    EvroRixExample.Run();
                    return 0;
                case "audit":
                    AuditExample.Run(args[1]);
                    return 0;
            }
            Console.WriteLine("usage: SmallLibraries.Example.exe sso | deps | evrorix | audit \"connection string\"");
            return 1;
        }
    }
}
