' Shows a list of error entries, one row per error, and the detailed message of the selected row.
' Assigning Errors rebuilds the list through RefreshGrid. A selection change finds its error by
' the row's index, so rows must stay in the same order as the collection. The button only closes
' the form.
Imports Microsoft.Office.Interop.InfoPath.SemiTrust

''' -----------------------------------------------------------------------------
''' Project	 : SytaDor
''' Class	 : ErrorGridForm
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Windows Form for managing errors in a grid
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class ErrorGridForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private _Errors As ErrorsCollection

    Public Property Errors() As ErrorsCollection
        Get
            Return _Errors
        End Get
        Set(ByVal Value As ErrorsCollection)
            _Errors = Value
            ' Each assignment repopulates the list, so callers need not call RefreshGrid
            ' themselves.
            Me.RefreshGrid()
        End Set
    End Property

    Public Sub RefreshGrid()
        Me.ListViewErrors.Items.Clear()
        If Not Errors Is Nothing Then
            Dim Counter As Integer
            For Counter = 0 To Errors.Count - 1

                ' The columns are the short message, then the node's path, then an optional
                ' description.
                Dim aItem As ListViewItem = Me.ListViewErrors.Items.Add(Errors(Counter).ShortErrorMessage)
                aItem.SubItems.Add(Utils.GetCSENodePath(Errors(Counter).Node, Nothing))
                ' A node named TDM_DESCRIPTION supplies its own text. Otherwise the description
                ' comes from the parent's TDM_DESCRIPTION attribute. If neither exists, the row
                ' has only two columns.
                If Errors(Counter).Node.nodeName = "TDM_DESCRIPTION" Then
                    aItem.SubItems.Add(Errors(Counter).Node.text)
                Else
                    If Errors(Counter).Node.parentNode IsNot Nothing AndAlso Errors(Counter).Node.parentNode.attributes IsNot Nothing Then
                        Dim aDescAttr As IXMLDOMNode = Errors(Counter).Node.parentNode.attributes.getNamedItem("TDM_DESCRIPTION")
                        If aDescAttr IsNot Nothing Then
                            aItem.SubItems.Add(aDescAttr.text)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ListViewErrors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewErrors.SelectedIndexChanged
        Me.RichTextBoxDetailedError.Text = ""
        ' When Errors is Nothing the list is empty, so the count test short-circuits before Errors
        ' is read.
        If Me.ListViewErrors.SelectedItems.Count > 0 AndAlso Me.ListViewErrors.SelectedItems(0).Index < Me.Errors.Count Then
            Me.RichTextBoxDetailedError.Text = Me.Errors.Item(Me.ListViewErrors.SelectedItems(0).Index).DetailedErrorMessage
        End If
    End Sub
End Class
