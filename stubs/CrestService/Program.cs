// Stand-in (replacement) for the CREST web service: starts CrestServiceHost.
// Usage: mono CrestService.exe [address [lookups file [import folder]]]; missing arguments come
// from CrestService.exe.config. Relative paths are taken from the exe's folder.
using System;
using System.Configuration;
using System.IO;
using System.Threading;

namespace CrestService
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            string Arg(int i, string key) => Path.Combine(AppDomain.CurrentDomain.BaseDirectory, args.Length > i ? args[i] : ConfigurationManager.AppSettings[key]);
            var address = new Uri(args.Length > 0 ? args[0] : ConfigurationManager.AppSettings["Address"]);
            using (new CrestServiceHost(address, Arg(1, "LookupsFile"), Arg(2, "ImportFolder")))
            {
                Console.WriteLine($"CREST stand-in listening at {address}; press Enter to stop.");
                if (Console.ReadLine() == null)
                    Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
