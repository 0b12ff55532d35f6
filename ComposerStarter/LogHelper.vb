Imports System
Imports System.Threading
Imports System.Windows.Forms

Public Class LogHelper

    Private Shared Mylog As ListBox

    ''' <summary>
    ''' Anything other than a ListBox throws on the cast. Until this runs, every message is dropped.
    ''' </summary>
    Public Shared Sub initialize(ByVal log As Object)
        Mylog = CType(log, ListBox)

    End Sub
    Public Shared Sub AddMessage(ByVal sender As String, ByVal s As String)
        If Mylog Is Nothing Then
            Exit Sub
        End If
        ' BeginInvoke queues the write on the ListBox's UI thread and returns at once, so callers
        ' on any thread never block on the log.
        Mylog.BeginInvoke(New MyAddMessageDelegate(AddressOf _AddMessage), New Object() {Mylog, sender, s})

    End Sub
    Public Shared Sub Clear()
        If Mylog Is Nothing Then
            Exit Sub
        End If
        Mylog.BeginInvoke(New MyClearDelegate(AddressOf _Clear), New Object() {Mylog})
    End Sub
    ''' <summary>
    ''' Delegate for adding a formatted row to the log (thread-safe)
    ''' </summary>
    ''' <param name="listbox">the listBox</param>
    ''' <param name="s">the string to be added to the log</param>
    Private Delegate Sub MyAddMessageDelegate(ByRef listbox As ListBox, ByVal sender As String, ByVal s As String)

    ''' <summary>
    ''' Delegate for clearing the ListBox (thread-safe)
    ''' </summary>
    ''' <param name="listbox">the ListBox to be cleared</param>
    Private Delegate Sub MyClearDelegate(ByRef listbox As ListBox)

    ''' <summary>
    ''' Adds a formatted string to the ListBox (not thread-safe)
    ''' </summary>
    ''' <param name="listbox">the object of the log ListBox</param>
    ''' <param name="s">the string to be added to the log</param>
    Private Shared Sub _AddMessage(ByRef listbox As ListBox, ByVal sender As String, ByVal s As String)

        If String.IsNullOrEmpty(sender) Then
            listbox.Items.Add(s)
        Else
            listbox.Items.Add("[" & sender & "]   " & s)
        End If
        ' Selecting the last row scrolls the newest message into view.
        listbox.SelectedIndex = listbox.Items.Count - 1
        listbox.Refresh()
    End Sub

    ''' <summary>
    ''' Clears the ListBox (not thread-safe)
    ''' </summary>
    ''' <param name="listbox">the object of the log ListBox</param>
    Private Shared Sub _Clear(ByRef listbox As ListBox)
        listbox.Items.Clear()
        listbox.Refresh()
    End Sub

End Class
