/*
 * Exposes a COM mail component to .NET code as the class clsSendMailClass, which the runtime binds
 * to the registered component and whose members forward calls by DispId. The caller configures the
 * component through string, int, bool and enum properties. It then calls methods such as Send,
 * Ping or GetContentType. Several methods take BSTR arguments by reference, so the component can
 * write values back into the caller's variables. Four callbacks (SendSuccesful, SendFailed, Status
 * and Progress) arrive through the dispatch interface __clsSendMail, and the sink helper passes
 * each one to a delegate. The enums give the integer values that the component receives for
 * encoding and validation settings.
 */
namespace vbSendMail
{
    using System;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;

    /// <summary>
    /// The runtime creates and binds this class through COM. The Guid must match the registered
    /// component, or creation fails.
    /// </summary>
    [ComImport]
    [Guid("332B82DC-3ED6-11D4-B1B5-00105AA5CCFF")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("vbSendMail.__clsSendMail\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class clsSendMailClass : _clsSendMail, clsSendMail, __clsSendMail_Event
    {
        /// <summary>
        /// Like every member of this class, this has no managed body, and the call is carried out
        /// by the component. Its DispId matches the one on the same member of _clsSendMail, and the
        /// two must stay equal.
        /// </summary>
        [DispId(1610809370)]
        public virtual extern void Shutdown();

        /// <summary>
        /// The getter and setter share one DispId because they are the two halves of one COM
        /// property. Changing either one breaks late binding.
        /// </summary>
        [DispId(1745027085)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_SMTPHost();

        /// <summary>
        /// The value goes by reference because the COM signature declares it in/out, so the
        /// component may write back into the caller's string.
        /// </summary>
        [DispId(1745027085)]
        public virtual extern void set_SMTPHost([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Send takes no arguments. Of everything in this class, only the property values set
        /// before the call could serve as input to it.
        /// </summary>
        [DispId(1610809373)]
        public virtual extern void Send();

        /// <summary>
        /// UnmanagedType.Struct marshals the result as a VARIANT, so the caller gets a boxed object
        /// and must check its runtime type before using it. AddressString goes by reference, so the
        /// caller's string may be changed on return.
        /// </summary>
        [DispId(1610809375)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object IsValidEmailAddress([In, Out, MarshalAs(UnmanagedType.BStr)] ref string AddressString);

        /// <summary>
        /// Optional ref parameters let COM callers leave them out. The defaults are an empty string
        /// and false, and the component may fill them on return.
        /// </summary>
        [DispId(1610809384)]
        public virtual extern bool Ping([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Address, [Optional, In, Out, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string RoundTripTime, [Optional, In, Out, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string DataSize, [Optional, In, Out, DefaultParameterValue(false)] ref bool DataMatch);

        /// <summary>
        /// The returned BSTR arrives as a managed string. This method takes no input.
        /// </summary>
        [DispId(1610809386)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetIPHost();

        /// <summary>
        /// sHostName is in/out, so after the call the caller's variable holds whatever the
        /// component left in it, which may differ from what was passed.
        /// </summary>
        [DispId(1610809387)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetIPAddress([In, Out, MarshalAs(UnmanagedType.BStr)] ref string sHostName);

        /// <summary>
        /// If the component finds no match for the file, it returns strDefault, which defaults to
        /// "application/octet-stream".
        /// </summary>
        [DispId(1610809408)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetContentType([In, MarshalAs(UnmanagedType.BStr)] string strFile, [Optional, In, Out, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("application/octet-stream")] ref string strDefault);

        /// <summary>
        /// Unlike set_SMTPHost, these property setters take their value as In only, so the
        /// component cannot write back into the caller's variable. The property and both accessors
        /// carry the same DispId.
        /// </summary>
        [DispId(1745027095)]
        public virtual extern string Subject
        {
            [DispId(1745027095)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027095)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The getter returns the value as a BSTR converted to a managed string, and the setter
        /// sends it the other way. From, FromDisplayName and the other string properties below all
        /// follow the same pattern.
        /// </summary>
        [DispId(1745027094)]
        public virtual extern string From
        {
            [DispId(1745027094)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027094)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027093)]
        public virtual extern string FromDisplayName
        {
            [DispId(1745027093)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027093)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027092)]
        public virtual extern string CcDisplayName
        {
            [DispId(1745027092)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027092)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// CcRecipient and CcDisplayName are separate properties with their own DispIds, so each
        /// must be set on its own.
        /// </summary>
        [DispId(1745027091)]
        public virtual extern string CcRecipient
        {
            [DispId(1745027091)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027091)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The enum crosses to COM as its integer value, so MIME_ENCODE is 0 and UU_ENCODE is 1. A
        /// value outside the enum is still passed on unchecked.
        /// </summary>
        [DispId(1745027090)]
        public virtual extern ENCODE_METHOD EncodeType
        {
            [DispId(1745027090)]
            get;
            [DispId(1745027090)]
            [param: In]
            set;
        }

        [DispId(1745027089)]
        public virtual extern string Recipient
        {
            [DispId(1745027089)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027089)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027088)]
        public virtual extern string RecipientDisplayName
        {
            [DispId(1745027088)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027088)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027087)]
        public virtual extern string ReplyToAddress
        {
            [DispId(1745027087)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027087)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027086)]
        public virtual extern string Message
        {
            [DispId(1745027086)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027086)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// This is a 32-bit int with no range check on the managed side. Any value, including zero
        /// or a negative number, reaches the component as given.
        /// </summary>
        [DispId(1745027084)]
        public virtual extern int SMTPPort
        {
            [DispId(1745027084)]
            get;
            [DispId(1745027084)]
            [param: In]
            set;
        }

        /// <summary>
        /// The enum crosses as its integer, so VALIDATE_NONE is 0 and VALIDATE_SYNTAX is 1.
        /// </summary>
        [DispId(1745027083)]
        public virtual extern VALIDATE_METHOD EmailAddressValidation
        {
            [DispId(1745027083)]
            get;
            [DispId(1745027083)]
            [param: In]
            set;
        }

        /// <summary>
        /// The enum crosses as its integer, from VALIDATE_HOST_NONE at 0 to VALIDATE_HOST_DNS at 3.
        /// </summary>
        [DispId(1745027082)]
        public virtual extern VALIDATE_HOST_METHOD SMTPHostValidation
        {
            [DispId(1745027082)]
            get;
            [DispId(1745027082)]
            [param: In]
            set;
        }

        [DispId(1745027081)]
        public virtual extern string Attachment
        {
            [DispId(1745027081)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027081)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// ConnectTimeout, MessageTimeout and ConnectRetry are plain ints passed unchanged. The
        /// units are set by the component, not here.
        /// </summary>
        [DispId(1745027080)]
        public virtual extern int ConnectTimeout
        {
            [DispId(1745027080)]
            get;
            [DispId(1745027080)]
            [param: In]
            set;
        }

        [DispId(1745027079)]
        public virtual extern int MessageTimeout
        {
            [DispId(1745027079)]
            get;
            [DispId(1745027079)]
            [param: In]
            set;
        }

        [DispId(1745027078)]
        public virtual extern int ConnectRetry
        {
            [DispId(1745027078)]
            get;
            [DispId(1745027078)]
            [param: In]
            set;
        }

        /// <summary>
        /// By default, COM interop marshals a bool property as VARIANT_BOOL, so true crosses as -1
        /// and false as 0.
        /// </summary>
        [DispId(1745027077)]
        public virtual extern bool PersistentSettings
        {
            [DispId(1745027077)]
            get;
            [DispId(1745027077)]
            [param: In]
            set;
        }

        [DispId(1745027076)]
        public virtual extern string Username
        {
            [DispId(1745027076)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027076)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027075)]
        public virtual extern string Password
        {
            [DispId(1745027075)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027075)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027074)]
        public virtual extern bool UseAuthentication
        {
            [DispId(1745027074)]
            get;
            [DispId(1745027074)]
            [param: In]
            set;
        }

        [DispId(1745027073)]
        public virtual extern string ContentBase
        {
            [DispId(1745027073)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027073)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// AsHTML uses the same VARIANT_BOOL marshaling as the other bool properties.
        /// </summary>
        [DispId(1745027072)]
        public virtual extern bool AsHTML
        {
            [DispId(1745027072)]
            get;
            [DispId(1745027072)]
            [param: In]
            set;
        }

        /// <summary>
        /// The events have no managed body either. Subscribing hands the delegate to the runtime,
        /// which connects to the component through the __clsSendMail source interface named in
        /// ComSourceInterfaces, where the name list ends in two null characters.
        /// </summary>
        public virtual extern event __clsSendMail_SendSuccesfulEventHandler SendSuccesful;

        public virtual extern event __clsSendMail_SendFailedEventHandler SendFailed;

        public virtual extern event __clsSendMail_StatusEventHandler Status;

        public virtual extern event __clsSendMail_ProgressEventHandler Progress;
    }

    /// <summary>
    /// The member order and DispIds must match the component's vtable and dispatch layout exactly.
    /// Reordering members changes vtable slots.
    /// </summary>
    [ComImport]
    [Guid("C3336FA5-6A1C-11D4-A8C0-005004668A89")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _clsSendMail
    {
        /// <summary>
        /// The dual interface gives callers a vtable path as well as IDispatch, so both the slot
        /// order and the DispIds of these members matter.
        /// </summary>
        [DispId(1610809370)]
        void Shutdown();

        /// <summary>
        /// get_SMTPHost appears before set_SMTPHost, and that order fixes their vtable slots.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027085)]
        string get_SMTPHost();

        [DispId(1745027085)]
        void set_SMTPHost([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1610809373)]
        void Send();

        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1610809375)]
        object IsValidEmailAddress([In, Out, MarshalAs(UnmanagedType.BStr)] ref string AddressString);

        /// <summary>
        /// Only Address is required. A caller that leaves out the other three gets an empty string
        /// for the two strings and false for DataMatch, and the component may overwrite any of the
        /// four on return.
        /// </summary>
        [DispId(1610809384)]
        bool Ping([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Address, [Optional, In, Out, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string RoundTripTime, [Optional, In, Out, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string DataSize, [Optional, In, Out, DefaultParameterValue(false)] ref bool DataMatch);

        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809386)]
        string GetIPHost();

        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809387)]
        string GetIPAddress([In, Out, MarshalAs(UnmanagedType.BStr)] ref string sHostName);

        /// <summary>
        /// strFile is In only, while strDefault is in/out, so the component may change the caller's
        /// default variable as well as return a value.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809408)]
        string GetContentType([In, MarshalAs(UnmanagedType.BStr)] string strFile, [Optional, In, Out, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("application/octet-stream")] ref string strDefault);
    }

    /// <summary>
    /// This is a dispatch-only event interface. The component calls it through IDispatch by DispId,
    /// so DispIds 1 to 4 must stay fixed.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("C3336FA6-6A1C-11D4-A8C0-005004668A89")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __clsSendMail
    {
        /// <summary>
        /// PreserveSig keeps each handler's signature as declared, so no HRESULT translation is
        /// applied to these event calls.
        /// </summary>
        [PreserveSig]
        [DispId(1)]
        void SendSuccesful();

        /// <summary>
        /// Explanation goes by reference both ways. A handler that changes it passes the new text
        /// back to the component.
        /// </summary>
        [PreserveSig]
        [DispId(2)]
        void SendFailed([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Explanation);

        /// <summary>
        /// The parameter has the same name as the method. This is legal in C#, and inside the
        /// method the name refers to the string.
        /// </summary>
        [DispId(3)]
        [PreserveSig]
        void Status([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Status);

        /// <summary>
        /// PercentComplete is a 32-bit int passed by reference, so a handler can change the value
        /// the component sees after the callback.
        /// </summary>
        [DispId(4)]
        [PreserveSig]
        void Progress([In, Out] ref int PercentComplete);
    }

    /// <summary>
    /// No values are written out, so the members count up from 0 in order. Inserting or reordering
    /// members would shift the integers that the component receives.
    /// </summary>
    [Guid("95FAF496-3FB1-11D4-B1B5-00105AA5CCFF")]
    public enum ENCODE_METHOD
    {
        MIME_ENCODE,
        UU_ENCODE,
    }

    /// <summary>
    /// VALIDATE_NONE is 0 and VALIDATE_SYNTAX is 1, by declaration order.
    /// </summary>
    [Guid("95FAF495-3FB1-11D4-B1B5-00105AA5CCFF")]
    public enum VALIDATE_METHOD
    {
        VALIDATE_NONE,
        VALIDATE_SYNTAX,
    }

    /// <summary>
    /// The values run from 0 to 3 in declaration order. They must keep this order to match the
    /// numbers the component expects.
    /// </summary>
    [Guid("95FAF494-3FB1-11D4-B1B5-00105AA5CCFF")]
    public enum VALIDATE_HOST_METHOD
    {
        VALIDATE_HOST_NONE,
        VALIDATE_HOST_SYNTAX,
        VALIDATE_HOST_PING,
        VALIDATE_HOST_DNS
    }

    /// <summary>
    /// ComVisible(false) keeps these delegates out of any type library exported from this assembly.
    /// Their signatures copy the matching __clsSendMail methods, so the sink can forward ref
    /// arguments straight through.
    /// </summary>
    [ComVisible(false)]
    public delegate void __clsSendMail_SendSuccesfulEventHandler();

    [ComVisible(false)]
    public delegate void __clsSendMail_SendFailedEventHandler([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Explanation);

    [ComVisible(false)]
    public delegate void __clsSendMail_StatusEventHandler([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Status);

    [ComVisible(false)]
    public delegate void __clsSendMail_ProgressEventHandler([In, Out] ref int PercentComplete);

    /// <summary>
    /// The COM event source calls into this sink. Each callback is forwarded to a delegate only
    /// when one is set.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsSendMail_SinkHelper : __clsSendMail
    {
        /// <summary>
        /// Each field holds the handler for one callback, and null means none is attached. Because
        /// the field is public, code outside the class can set it directly, and it may hold a
        /// multicast delegate built with +=.
        /// </summary>
        public __clsSendMail_SendSuccesfulEventHandler m_SendSuccesfulDelegate;

        public __clsSendMail_SendFailedEventHandler m_SendFailedDelegate;

        public __clsSendMail_StatusEventHandler m_StatusDelegate;

        public __clsSendMail_ProgressEventHandler m_ProgressDelegate;

        /// <summary>
        /// This holds the cookie for the advise connection. Zero means no connection has been
        /// recorded.
        /// </summary>
        public int m_dwCookie;

        public void SendSuccesful()
        {
            // The null check lets the component raise events that no handler has subscribed to.
            if (m_SendSuccesfulDelegate != null)
                m_SendSuccesfulDelegate();
        }

        /// <summary>
        /// Explanation is passed on by reference, so a handler's change to it reaches the component
        /// once this method returns.
        /// </summary>
        public void SendFailed([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Explanation)
        {
            if (m_SendFailedDelegate != null)
                m_SendFailedDelegate(ref Explanation);
        }

        /// <summary>
        /// Status is forwarded with ref like the other string callback, so changes made by a
        /// handler flow back to the component.
        /// </summary>
        public void Status([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Status)
        {
            if (m_StatusDelegate != null)
                m_StatusDelegate(ref Status);
        }

        /// <summary>
        /// PercentComplete is forwarded by reference. The value the component sees afterward is the
        /// one the last handler in the chain left.
        /// </summary>
        public void Progress([In, Out] ref int PercentComplete)
        {
            if (m_ProgressDelegate != null)
                m_ProgressDelegate(ref PercentComplete);
        }

        /// <summary>
        /// The constructor is internal, so only code in this assembly can create a sink. Setting
        /// the cookie to 0 starts every new sink in the unconnected state, and every delegate
        /// starts out null.
        /// </summary>
        internal __clsSendMail_SinkHelper()
        {
            m_dwCookie = 0;
            m_SendSuccesfulDelegate = null;
            m_SendFailedDelegate = null;
            m_StatusDelegate = null;
            m_ProgressDelegate = null;
        }
    }
}
