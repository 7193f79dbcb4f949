// Stand-in for Microsoft SQL Server (not part of the product): the command line.
//   SqlServer.exe --port 14330 --data ./data [--instance NAME ...]   serves until killed (Ctrl+C)
//   SqlServer.exe --data ./data --load Catalog file.sql               runs a T-SQL file into a (new) catalog
using System;
using System.Collections.Generic;
using System.Threading;

namespace SqlServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = 14330;
            string data = "./data", catalog = null, file = null;
            var instances = new List<string>();
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[++i]); break;
                    case "--data": data = args[++i]; break;
                    case "--instance": instances.Add(args[++i]); break;
                    case "--load": catalog = args[++i]; file = args[++i]; break;
                    default:
                        Console.Error.WriteLine("usage: SqlServer.exe [--port N] [--data DIR] [--instance NAME]... | --data DIR --load CATALOG FILE.sql");
                        return 2;
                }
            }
            if (file != null)
            {
                using (var s = TdsServer.Start(0, data))
                {
                    try { TdsServer.LoadSchema(s.Port, catalog, file); }
                    catch (System.Data.SqlClient.SqlException e)
                    {
                        Console.Error.WriteLine(file + ": " + e.Message);
                        return 1;
                    }
                }
                Console.WriteLine("Loaded " + file + " into " + catalog + ".");
                return 0;
            }
            var server = TdsServer.Start(port, data);
            foreach (var name in instances)
            {
                try { server.AnswerInstance(name); }
                catch (System.Net.Sockets.SocketException e) { Console.Error.WriteLine("SQL Browser (UDP 1434) not answered: " + e.Message); }
            }
            Console.WriteLine("SQL Server stand-in on 127.0.0.1," + server.Port + ", catalogs in " + server.DataFolder);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
