/*
 * Supplies the gateway's two log writers, text and XML, which both write to the file named by the
 * LogFile app setting.
 */
using System.Configuration;
using GalraNo.Core.Logging;

namespace GalraNo.Hie.Gateway {

	public class HIELogger {
		public const string LOGGER_NAME = "HIEGateway";

		public static TextLogWriter Instance {
			get {
				// Whichever accessor is read first starts global logging with its own writer;
				// after that, Logger.Logging is true, so reading the other accessor starts
				// nothing.
				if (!Logger.Logging) {
					Logger.StartLogging(logWriter);
					Logger.LevelSettings.EnableAllLevels();
				}

				return logWriter;
			}

		}

		public static XMLLogWriter XmlInstance {
			get {
				if (!Logger.Logging) {
					Logger.StartLogging(logWriterXml);
					Logger.LevelSettings.EnableAllLevels();
				}
				return logWriterXml;
			}
		}

		private static TextLogWriter logWriter = new TextLogWriter(LOGGER_NAME, ConfigurationManager.AppSettings["LogFile"]);
		private static XMLLogWriter logWriterXml = new XMLLogWriter(LOGGER_NAME, ConfigurationManager.AppSettings["LogFile"], true);

	}



}
