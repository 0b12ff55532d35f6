' Checks whether licenses for two product codes can be obtained through the BPA_License_LUM
' component. The button handler reads the SDC_LICENSE environment variable for display. For each
' code it then grants a license, shows GetLumError's text for the result in a label, and releases
' the license again. GetLumError turns the numeric result left in ErrorNum into a readable
' message.
Option Strict On
Option Explicit On

Imports ISPLI0BPALUMLib

Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Mode As String
        Dim Lum As New BPA_License_LUM
        Dim ErrorNum As Integer
        Try
            ' My.Application.GetEnvironmentVariable throws when the variable is not set, so the
            ' Catch shows "LUM" instead of leaving Mode unassigned.
            Mode = My.Application.GetEnvironmentVariable("SDC_LICENSE")
        Catch ex As Exception
            Mode = "LUM"
        End Try

        ' Mode only labels the form and is never passed to the license component.
        LBMode.Text = "Client Mode= " & Mode

        ' Both products share one Try, so an exception while checking TC9 skips the TS9 check, and
        ' its message appears in a box.
        Try
            ' ErrorNum is read after the call as its result code and is reused by every call; only
            ' grant results reach the labels, and release results are overwritten.
            Lum.GrantLicense("TC9", ErrorNum)
            LbTC9.Text = "TC9: " & GetLumError(ErrorNum)
            Lum.ReleaseLicense("TC9", ErrorNum)

            Lum.GrantLicense("TS9", ErrorNum)
            LBTS9.Text = "TS9: " & GetLumError(ErrorNum)
            Lum.ReleaseLicense("TS9", ErrorNum)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a result code to text: 0 is the only success value, and 500 or any unlisted code, such
    ''' as 9999, falls through to "Unknown error."
    ''' </summary>
    Function GetLumError(ByVal errnum As Integer) As String

        Select Case errnum
            Case 0
                Return "License found"
            Case 1000
                Return "The format of the vendor ID was not conforming to the format of a standard UUID"
            Case 1001
                Return "No license servers were found that have licenses for a product of the requested vendor installed. Probably the license servers that hold information for the specified vendor are not running."
            Case 1002
                Return "The application requested a license that the server did not find in its database, or in its node locked file."
            Case 1003
                Return "The requested license has expired."
            Case 1004
                Return "The start dates for all licenses have not yet occurred."
            Case 1005
                Return "All licenses have the wrong version."
            Case 1006
                Return "The number of licenses you requested is more than the number installed."
            Case 1007
                Return "The user file does not authorize the user to use the requested product, or there is not an authorization record for the requested license that matches the specified users id, group id, node id and password."
            Case 1008
                Return "No licenses (or not enough licenses) are currently available."
            Case 1009
                Return "The system date and time on the license server are too different from the system date and time on the workstation where the application is running. The difference is more than 24 hours."
            Case 1010
                Return "The current server cannot access the remote database of another server because the version differs."
            Case 1011
                Return "The application attempted to get a license from the license server, but was using a different key than the key of the installed license."
            Case 1012
                Return "The product attempted to get a license from the license server, but was using a different key than the key of the installed license."
            Case 2000
                Return "One of the parameters to this call was not correct."
            Case 501
                Return "Invalid BPA Trigram."
            Case 502
                Return "License not granted."
            Case 500
                Return "Unknown error."
            Case Else
                Return "Unknown error."
        End Select

    End Function
End Class
