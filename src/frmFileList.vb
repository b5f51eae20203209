' Shows one list row per file with reference, club, competition, entry number and file name. The
' owning frmMain must call Initialise so that closing this window clears its puFileList reference
' and unticks chkFileList.
Partial Public Class frmFileList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private MyParent As frmMain

    Private Sub frmFileList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 250
        Me.Left = 700
    End Sub

    Sub Initialise(ByVal fMe As frmMain)
        MyParent = fMe
    End Sub

    ''' <summary>
    ''' If Initialise was never called, MyParent stays Nothing and closing leaves frmMain's state
    ''' untouched.
    ''' </summary>
    Private Sub frmFileList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not MyParent Is Nothing Then
            With MyParent
                .puFileList = Nothing
                .chkFileList.Checked = False
            End With
        End If
    End Sub

    Public Sub Add(ByVal Ref As String, ByVal Club As String, ByVal Comp As String, ByVal Entry As Integer, ByVal Filename As String)
        Dim l As ListViewItem = lv.Items.Add(Ref)
        l.SubItems.Add(Club)
        l.SubItems.Add(Comp)
        l.SubItems.Add(Entry)
        l.SubItems.Add(Filename)
        Me.Refresh()
    End Sub

    Public Sub Clear()
        lv.Items.Clear()
        Me.Refresh()
    End Sub

End Class
