namespace vbSendMail
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The events of the component's outgoing interface __clsSendMail. The runtime hands each
    /// add and remove to the event provider named below.
    /// </summary>
    [ComEventInterface(typeof(__clsSendMail), typeof(__clsSendMail_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface __clsSendMail_Event
    {
        event __clsSendMail_SendSuccesfulEventHandler SendSuccesful;

        event __clsSendMail_SendFailedEventHandler SendFailed;

        event __clsSendMail_StatusEventHandler Status;

        event __clsSendMail_ProgressEventHandler Progress;
    }
}
