namespace GalraNo.Core.Logging
{
    /// <summary>Writes messages at the five levels.</summary>
    public interface ILogger
    {
        void Trace(string message);
        void Info(string message);
        void Warning(string message);
        void Error(string message);
        void Critical(string message);
    }

    /// <summary>A logger bound to one log target.</summary>
    public interface ICoreLogger : ILogger
    {
        /// <summary>The name of the log the messages go to.</summary>
        string LoggerName { get; }
    }
}
