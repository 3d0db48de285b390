/*
 * Mutable holder pairing a Status with error text. A new instance reports NotRun with an empty
 * InnerError, and both setters store whatever value is assigned.
 */
namespace RosettaNetworkUpdate
{
    public class SuccessStatus
    {
        public SuccessStatus()
        {
        }

        Status status = Status.NotRun;
        public Status Status
        {
            get
            {
                return status;
            }
            set
            {
                status = value;
            }
        }

        private string innerErrorText = "";
        public string InnerError
        {
            get
            {
                return innerErrorText;
            }
            set
            {
                innerErrorText = value;
            }
        }
    }
}
