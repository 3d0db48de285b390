// Stand-in for SQL Server: listens on 127.0.0.1 for SQL Server's wire protocol and runs what it is sent on the
// local PostgreSQL. Usage: mono SqlServer.exe [port] [ODBC DSN of the PostgreSQL database]
// (port 1433 and DSN Interface58UD2 when not given).
using System;
using System.Threading;

namespace SqlServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 1433;
            string dsn = args.Length > 1 ? args[1] : "Interface58UD2";
            var server = new TdsServer(port, dsn);
            server.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1:" + server.Port + " over DSN " + dsn);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
