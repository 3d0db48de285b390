namespace GalraNo.Exchange.Client.Response
{
    /// <summary>
    /// The envelope every exchange reply comes in: Success and ErrorMessage report the service's
    /// own failures, Data carries the answer.
    /// </summary>
    public class ExchangeResponse<T>
    {
        public bool Success { get; set; }
        public string ErrorMessage { get; set; }
        public T Data { get; set; }
    }
}
