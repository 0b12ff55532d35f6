' Holds the localized text for the Help About form, plus the language and font settings, as
' module-level globals shared by every caller. InitDefaultsfrmHelpAbout fills each text with an
' English default and its lookup key. After SmSession is set and GetLanguageID has filled
' LanguageId, InitTranslationsfrmHelpAbout replaces each text through GetTranslation, which keeps
' the current text when no message is found. The defaults routine must run first, or the keys are
' empty and the fallbacks are Nothing. GetFont reads the font name from the session configuration.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System
Imports SmarTeam.Std.Interop.SmarTeam

Friend Module Translator

#Region "NLS constants definitions - TO BE INITILIZED BEFORE NLS USES"

    Public Const NM_NLS_VERSION As String = "1.0"
    Public Const NM_NAMESPACE_CONTROLS As String = "dassault.solutions.NLS.Controls.HA0"
    Public Const NM_NAMESPACE_ERRORS As String = "dassault.solutions.NLS.Errors.HA0"
    Public Const NM_APPENDIX_CONTROLS As String = "CONTROLS"
    Public Const NM_APPENDIX_ERRORS As String = "ERRORS"
    Public Const NLS_PARAMETER_PREFIX As String = ControlChars.Quote & "{"
    Public Const NLS_PARAMETER_SUFFIX As String = "}" & ControlChars.Quote
#End Region

#Region "NLS module definitions - GLOBALS FOR NLS"

    ''' <summary>
    ''' Set by GetLanguageID and read by GetTranslation, which may shorten it to the part before the
    ''' hyphen.
    ''' </summary>
    Public LanguageId As String
    Public FontName As String
    ''' <summary>
    ''' Must be assigned before GetLanguageID or GetFont is called, because both read properties
    ''' from it.
    ''' </summary>
    Public SmSession As SmApplic.SmSession
    '
    'frmHelpAbout
    '
    Public frmHelpAbout_Caption As String
    Public frmHelpAbout_Caption_Key As String
    Public frmHelpAbout_Frame As String
    Public frmHelpAbout_Frame_Key As String
    Public frmHelpAbout_Lbl_BPAName As String
    Public frmHelpAbout_Lbl_BPAName_Key As String
    Public frmHelpAbout_Lbl_BPAConfig As String
    Public frmHelpAbout_Lbl_BPAConfig_Key As String
    Public frmHelpAbout_Lbl_BPADelivery As String
    Public frmHelpAbout_Lbl_BPADelivery_Key As String

    '
    'Handling Error
    '
    Public HelpAbout_Err_FileIO As String
    Public HelpAbout_Err_FileIO_Key As String
    '
#End Region

#Region "NLS module declarations - FUNCTIONS NEED TO BE CHANGED"

    ''' <summary>
    ''' Each text field is paired with a _Key field that names its message for GetTranslation.
    ''' Always returns True.
    ''' </summary>
    Public Function InitDefaultsfrmHelpAbout() As Boolean
        '
        'frmHelpAbout
        '
        frmHelpAbout_Caption = "Help About "
        frmHelpAbout_Caption_Key = "frmHelpAbout.Caption"
        frmHelpAbout_Frame = "BPA Information"
        frmHelpAbout_Frame_Key = "frmHelpAbout.Frame"
        frmHelpAbout_Lbl_BPAName = "BPA Name: "
        frmHelpAbout_Lbl_BPAName_Key = "frmHelpAbout.Lbl.BPAName"
        frmHelpAbout_Lbl_BPAConfig = "Configuration: "
        frmHelpAbout_Lbl_BPAConfig_Key = "frmHelpAbout.Lbl.BPAConfig"
        frmHelpAbout_Lbl_BPADelivery = "BPA Delivery 7 for "
        frmHelpAbout_Lbl_BPADelivery_Key = "frmHelpAbout.Lbl.BPADelivery"
        '
        InitDefaultsfrmHelpAbout = True
        '
    End Function

    ''' <summary>
    ''' Each lookup passes the field's current value as the fallback, so untranslated entries keep
    ''' the defaults loaded earlier. Always returns True.
    ''' </summary>
    Public Function InitTranslationsfrmHelpAbout() As Boolean

        frmHelpAbout_Caption = GetTranslation(NM_NAMESPACE_CONTROLS, frmHelpAbout_Caption_Key, NM_APPENDIX_CONTROLS, frmHelpAbout_Caption)
        frmHelpAbout_Frame = GetTranslation(NM_NAMESPACE_CONTROLS, frmHelpAbout_Frame_Key, NM_APPENDIX_CONTROLS, frmHelpAbout_Frame)
        frmHelpAbout_Lbl_BPAName = GetTranslation(NM_NAMESPACE_CONTROLS, frmHelpAbout_Lbl_BPAName_Key, NM_APPENDIX_CONTROLS, frmHelpAbout_Lbl_BPAName)
        frmHelpAbout_Lbl_BPAConfig = GetTranslation(NM_NAMESPACE_CONTROLS, frmHelpAbout_Lbl_BPAConfig_Key, NM_APPENDIX_CONTROLS, frmHelpAbout_Lbl_BPAConfig)
        frmHelpAbout_Lbl_BPADelivery = GetTranslation(NM_NAMESPACE_CONTROLS, frmHelpAbout_Lbl_BPADelivery_Key, NM_APPENDIX_CONTROLS, frmHelpAbout_Lbl_BPADelivery)
        '
        InitTranslationsfrmHelpAbout = True
        '
    End Function

    ''' <summary>
    ''' Returns False when the session has no default language. LanguageId is then empty, and
    ''' GetTranslation skips every lookup and returns the defaults.
    ''' </summary>
    Public Function GetLanguageID() As Boolean
        '
        LanguageId = SmSession.DefaultLanguage

        If StrComp(LanguageId, "") <> 0 Then
            GetLanguageID = True
        Else
            GetLanguageID = False
        End If
    End Function

    Public Function GetFont() As Boolean
        Dim FontPath As String

        GetFont = False

        ' Builds the configuration key $Admin\System Font\FontName.
        FontPath = "$Admin\" & "System Font\" & "FontName"
        FontName = SmSession.Config.Value(FontPath)

        ' An empty configuration value falls back to MS Sans Serif, so the function returns True
        ' once the read succeeds.
        If FontName = "" Then FontName = "MS Sans Serif"
        GetFont = True

    End Function
#End Region

    ''' <summary>
    ''' Tries the full language id first, then the part before its first hyphen. It returns
    ''' DefaultValue when neither has the message or the found message is empty.
    ''' </summary>
    Function GetTranslation(ByVal strNamespace As String,
                            ByVal MessageID As String,
                            ByVal AppendixID As String,
                            ByVal DefaultValue As String) As String
        Dim bErrorOccurred As Boolean
        ' A new translator is created per call, so nothing is cached between lookups.
        Dim oTranslator As New SmarTeam.Std.Nls.Translator
        Dim nCharPos As Integer
        Dim sLanguage As String

        'Init Vars
        GetTranslation = DefaultValue
        bErrorOccurred = False

        'First Try Language with '-'
        If LanguageId <> "" And bErrorOccurred = False Then
            oTranslator.Init(LanguageId)

            ' The exact id, such as en-US, is checked before any fallback.
            If oTranslator.MessageExists(LanguageId, strNamespace, MessageID, AppendixID, NM_NLS_VERSION) = True Then
                GetTranslation = oTranslator.GetMessage(strNamespace, MessageID, AppendixID, NM_NLS_VERSION)
            Else
                'Else Try Language without '-'
                nCharPos = 0
                ' For en-US, InStr returns 3 and Left takes 2 characters, giving en. An id without
                ' a hyphen yields 0 and skips the fallback.
                nCharPos = InStr(LanguageId, "-")
                If nCharPos <> 0 Then
                    sLanguage = Left(LanguageId, nCharPos - 1)
                    oTranslator.Init(sLanguage)
                    If oTranslator.MessageExists(sLanguage, strNamespace, MessageID, AppendixID, NM_NLS_VERSION) = True Then
                        GetTranslation = oTranslator.GetMessage(strNamespace, MessageID, AppendixID, NM_NLS_VERSION)
                        ' Stores the shorter id so that later lookups in this session start
                        ' directly with the base language.
                        LanguageId = sLanguage
                    Else
                        bErrorOccurred = True
                    End If
                End If
                bErrorOccurred = True
            End If
        End If

        'Translator Of LanId or DeafultLanId didn't work - Set DefaultValue
        If GetTranslation = "" Then GetTranslation = DefaultValue
    End Function

End Module
