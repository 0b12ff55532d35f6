/*
 * Declares the COM interface that managed code uses to drive a mail-sending component. Properties
 * describe the message, its recipients, the server, timeouts and authentication. Methods send
 * mail, check addresses, ping hosts, look up host names and addresses, and pick content types.
 * Each accessor shares its property's dispatch id, and strings cross as BSTRs. Several parameters
 * are in/out references the component may rewrite. The interface also inherits the component's
 * event interface, so the same object carries both calls and events.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace vbSendMail
{
	#pragma warning disable 1591

	/// <summary>
	/// The Guid must match the interface id the component registers; otherwise casting the COM
	/// object to this interface fails. FHidden keeps it out of type-library browsers.
	/// </summary>
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[Guid("95FAF493-3FB1-11D4-B1B5-00105AA5CCFF")]
	public interface clsSendMail : __clsSendMail_Event
	{
		/// <summary>
		/// Shutdown is a method with its own DispId, separate from the property ids below; it is
		/// declared here but nothing in this project calls it.
		/// </summary>
		[DispId(1610809370)]
		void Shutdown();

		/// <summary>
		/// Getter and setter reuse the property's dispatch id; IDispatch tells get from put by the
		/// invoke flags, not by separate ids.
		/// </summary>
		[DispId(1745027095)]
		string Subject
		{
			[DispId(1745027095)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027095)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027094)]
		string From
		{
			[DispId(1745027094)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027094)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027093)]
		string FromDisplayName
		{
			[DispId(1745027093)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027093)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027092)]
		string CcDisplayName
		{
			[DispId(1745027092)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027092)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027091)]
		string CcRecipient
		{
			[DispId(1745027091)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027091)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// The enum crosses as its underlying integer value, so its members must keep the numbers
		/// the component expects.
		/// </summary>
		[DispId(1745027090)]
		ENCODE_METHOD EncodeType
		{
			[DispId(1745027090)]
			get;
			[DispId(1745027090)]
			[param: In]
			set;
		}

		[DispId(1745027089)]
		string Recipient
		{
			[DispId(1745027089)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027089)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027088)]
		string RecipientDisplayName
		{
			[DispId(1745027088)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027088)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027087)]
		string ReplyToAddress
		{
			[DispId(1745027087)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027087)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027086)]
		string Message
		{
			[DispId(1745027086)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027086)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// SMTPHost is split into explicit get_/set_ methods because its setter takes a ref string,
		/// which a C# property setter cannot. SpecialName marks both as accessors, and both share
		/// dispatch id 1745027085.
		/// </summary>
		[SpecialName]
		[DispId(1745027085)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_SMTPHost();

		/// <summary>
		/// Callers must pass a variable, not a literal, and should expect the component may write a
		/// changed host string back into it.
		/// </summary>
		[SpecialName]
		[DispId(1745027085)]
		void set_SMTPHost([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

		[DispId(1745027084)]
		int SMTPPort
		{
			[DispId(1745027084)]
			get;
			[DispId(1745027084)]
			[param: In]
			set;
		}

		[DispId(1610809373)]
		void Send();

		/// <summary>
		/// The result is a VARIANT surfaced as object, so callers must check its runtime type
		/// before using it. The address goes in by reference and may be altered.
		/// </summary>
		[DispId(1610809375)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object IsValidEmailAddress([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string AddressString);

		/// <summary>
		/// Only Address is required. The optional references default to empty strings and false
		/// when omitted. As in/out parameters, they are where timing, size and match details can
		/// come back alongside the boolean result.
		/// </summary>
		[DispId(1610809384)]
		bool Ping([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Address, [In] [Out] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] ref string RoundTripTime, [In] [Out] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] ref string DataSize, [In] [Out] [Optional] [DefaultParameterValue(false)] ref bool DataMatch);

		[DispId(1610809386)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetIPHost();

		/// <summary>
		/// The host name is passed by reference, so the caller's variable may be updated by the
		/// call.
		/// </summary>
		[DispId(1610809387)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetIPAddress([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string sHostName);

		/// <summary>
		/// The enum value chosen here selects how addresses are checked.
		/// </summary>
		[DispId(1745027083)]
		VALIDATE_METHOD EmailAddressValidation
		{
			[DispId(1745027083)]
			get;
			[DispId(1745027083)]
			[param: In]
			set;
		}

		/// <summary>
		/// The enum value chosen here selects how the SMTP host is checked.
		/// </summary>
		[DispId(1745027082)]
		VALIDATE_HOST_METHOD SMTPHostValidation
		{
			[DispId(1745027082)]
			get;
			[DispId(1745027082)]
			[param: In]
			set;
		}

		[DispId(1745027081)]
		string Attachment
		{
			[DispId(1745027081)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027081)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027080)]
		int ConnectTimeout
		{
			[DispId(1745027080)]
			get;
			[DispId(1745027080)]
			[param: In]
			set;
		}

		[DispId(1745027079)]
		int MessageTimeout
		{
			[DispId(1745027079)]
			get;
			[DispId(1745027079)]
			[param: In]
			set;
		}

		[DispId(1745027078)]
		int ConnectRetry
		{
			[DispId(1745027078)]
			get;
			[DispId(1745027078)]
			[param: In]
			set;
		}

		[DispId(1745027077)]
		bool PersistentSettings
		{
			[DispId(1745027077)]
			get;
			[DispId(1745027077)]
			[param: In]
			set;
		}

		[DispId(1745027076)]
		string Username
		{
			[DispId(1745027076)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027076)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027075)]
		string Password
		{
			[DispId(1745027075)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027075)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027074)]
		bool UseAuthentication
		{
			[DispId(1745027074)]
			get;
			[DispId(1745027074)]
			[param: In]
			set;
		}

		[DispId(1745027073)]
		string ContentBase
		{
			[DispId(1745027073)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1745027073)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027072)]
		bool AsHTML
		{
			[DispId(1745027072)]
			get;
			[DispId(1745027072)]
			[param: In]
			set;
		}

		/// <summary>
		/// strFile is input only. strDefault is an optional in/out reference that becomes
		/// "application/octet-stream" when the caller omits it.
		/// </summary>
		[DispId(1610809408)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetContentType([In] [MarshalAs(UnmanagedType.BStr)] string strFile, [In] [Out] [Optional] [DefaultParameterValue("application/octet-stream")] [MarshalAs(UnmanagedType.BStr)] ref string strDefault);
	}

	#pragma warning restore 1591
}
