// Stand-in for the outside VIP token service: starts VipTokenServer on 127.0.0.1.
// Usage: mono VipTokenService.exe <port> <tokens file>; each line of the tokens file is "<token id> <hex secret>".
using System;
using System.Collections.Generic;
using System.IO;

namespace VipTokenService
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: VipTokenService <port> <tokens file>");
                return 1;
            }
            var tokens = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (var line in File.ReadAllLines(args[1]))
            {
                var parts = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length >= 2)
                    tokens[parts[0]] = parts[1];
            }
            using (var server = new VipTokenServer(int.Parse(args[0]), tokens))
            {
                server.Start();
                Console.WriteLine("VIP token service stand-in on " + server.BaseUrl);
                Console.ReadLine();
            }
            return 0;
        }
    }
}
