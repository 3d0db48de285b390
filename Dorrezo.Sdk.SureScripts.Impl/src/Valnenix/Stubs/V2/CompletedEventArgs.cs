namespace Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2 {
    // Completion arguments named by the delegates in SureScripts_V2.cs and SureScriptsError_V2.cs.

    public partial class OpenSessionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal OpenSessionCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }

    public partial class CloseSessionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal CloseSessionCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }

    public partial class AcknowledgeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal AcknowledgeCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }

    public partial class GetMessageCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal GetMessageCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }

    public partial class GetAvailableMessagesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal GetAvailableMessagesCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }

    public partial class GetNewMessageIdChunkCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal GetNewMessageIdChunkCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }

    public partial class ValidateMessageCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal ValidateMessageCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }

    public partial class SendMessageCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        internal SendMessageCompletedEventArgs(System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
        }
    }
}
