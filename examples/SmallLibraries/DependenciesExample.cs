using System;
using System.Reflection;
using StaticDependencies;

namespace SmallLibraries.Example
{
    /// <summary>
    /// 014 StaticDependencies: the desktop program's part. It hooks Dependencies.GetAssembly to AssemblyResolve, so a
    /// library that is not beside the program loads from the copy embedded in StaticDependencies.dll.
    /// </summary>
    public static class DependenciesExample
    {
        public static void Run()
        {
            AppDomain.CurrentDomain.AssemblyResolve += (sender, e) => Dependencies.GetAssembly(e);

            foreach (string name in new[] { "Ionic.Zip", "PdfSharp", "MySql.Data", "Telerik.WinControls", "Unknown.Library" })
            {
                try
                {
                    Assembly assembly = Assembly.Load(name);
                    Console.WriteLine(name + ": " + assembly.FullName + " from " + (assembly.Location == "" ? "memory" : assembly.Location) + ", " + assembly.GetExportedTypes().Length + " public types");
                }
                catch (System.IO.FileNotFoundException ex)
                {
                    Console.WriteLine(name + ": not resolved (" + ex.Message + ")");
                }
            }

            AssemblyName pdfSharp = Dependencies.GetAssembly(new ResolveEventArgs("PdfSharp")).GetName();
            Console.WriteLine("Cached " + pdfSharp + ": " + (Dependencies.GetEmbedded(pdfSharp) != null));
        }
    }
}
