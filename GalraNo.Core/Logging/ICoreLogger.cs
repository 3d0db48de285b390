namespace GalraNo.Core.Logging
{
    /// <summary>A logger bound to one log target.</summary>
    public interface ICoreLogger
    {
        void Trace(string message);
        void Info(string message);
        void Warning(string message);
        void Error(string message);
        void Critical(string message);
    }
}
