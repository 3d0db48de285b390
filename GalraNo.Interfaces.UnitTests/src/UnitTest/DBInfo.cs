/*
 * Holds the database connection settings the unit tests run against, as one shared instance that
 * is built lazily on first access, and joins those settings into a connection string.
 */
using System;

namespace GalraNo.Interfaces.UnitTest
{
	public class DBInfo
	{
		private string database;
		private static readonly object objectLock = new object();
		private string login;
		private string pw;
		private string server;
		private static DBInfo info;

		private DBInfo() { }
		public static DBInfo Instance
		{
			get
			{
				// The lock makes concurrent first calls build one instance, so the console line is
				// written once.
				lock (objectLock)
				{
					if (info == null)
					{
						info = new DBInfo
									{
										Login = "testuser",
										Password = "<password>",
										DSN = "Interface58UD2",
										Database = "Interface58UD2",
										Server = "devdb01.example"
									};
						Console.WriteLine(string.Format("Testing against {0}.{1}", info.server, info.Database));
					}

					return info;
				}
			}
		}

		public string DSN { get; set; }

		public string Login
		{
			get { return login; }
			set { login = value; }
		}

		public string Password
		{
			get { return pw; }
			set { pw = value; }
		}

		public string Server
		{
			get { return server; }
			set { server = value; }
		}

		public string Database
		{
			get { return database; }
			set { database = value; }
		}

		public string ConnectionString
		{
			get
			{
				// Built fresh from the backing fields on each read, so setting a property later
				// changes the result; DSN is not part of it.
				return string.Format("Server={0};Database={1};Persist Security Info=True;User ID={2};Password={3};",
									 server, database, login, pw);
			}
		}
	}
}
