/*
 * Each event of __clsSendMail_Event is implemented explicitly, so += and -= on an interface-typed
 * reference go to the matching add_ or remove_ method. That method advises or unadvises one
 * connection-point sink per call. No state is kept here; it all lives in the other part of the
 * class.
 */
namespace vbSendMail {
    // Joins the provider's add_X/remove_X methods to the events of its interface.
    internal sealed partial class __clsSendMail_EventProvider {
        
        event __clsSendMail_SendSuccesfulEventHandler __clsSendMail_Event.SendSuccesful {
            add { add_SendSuccesful(value); }
            remove { remove_SendSuccesful(value); }
        }
        
        event __clsSendMail_SendFailedEventHandler __clsSendMail_Event.SendFailed {
            add { add_SendFailed(value); }
            remove { remove_SendFailed(value); }
        }
        
        event __clsSendMail_StatusEventHandler __clsSendMail_Event.Status {
            add { add_Status(value); }
            remove { remove_Status(value); }
        }
        
        event __clsSendMail_ProgressEventHandler __clsSendMail_Event.Progress {
            add { add_Progress(value); }
            remove { remove_Progress(value); }
        }
    }
}
