// Example of 010 DatabaseMigrator: the product's data layer hands it its LINQ to SQL mapping; it lists what the
// database lacks and applies it. Usage: DatabaseMigrator.Example.exe [connection string] (default: the registry's).
using System;
using DatabaseMigrator;
using LinqLayer;

class Program
{
    static void Main(string[] args)
    {
        var updater = new Updater(args.Length > 0 ? args[0] : Utility.GetSQLConnectionString());
        var actions = updater.GetDifferences<PelriNorDataContext>((message, percent) => { }).Result;
        foreach (var action in actions)
            Console.WriteLine(action.Table + ": " + action + " " + action.UpdateSafety);
        updater.RunDatabaseUpdates(actions, (action, message, percent) => Console.WriteLine(message));
        Console.WriteLine(actions.Count + " difference(s).");
    }
}
