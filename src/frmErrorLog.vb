' Holds error reports as two-column list rows, one per Add call, and GetReport turns them into
' lines of plain text.
Partial Public Class frmErrorLog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmErrorLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 50
        Me.Left = 620
    End Sub

    Public Sub Clear()
        lv.Items.Clear()
        Me.Refresh()
    End Sub

    Public Sub Add(ByVal Report As String, ByVal Details As String)
        Dim l As ListViewItem = lv.Items.Add(Report)
        l.SubItems.Add(Details)
        Me.Refresh()
    End Sub

    Public Function GetReport() As String
        'Returns report as text
        Dim sResult As String
        For Each lvi As ListViewItem In lv.Items
            ' Pads the report to 20 characters so the details line up; longer reports are not cut
            ' and push their details right.
            Dim sLeft As String = lvi.Text.PadRight(20)
            Dim sRight As String = lvi.SubItems(1).Text
            sResult += sLeft + sRight + vbCrLf
        Next
        ' With no rows, Nothing is returned, not an empty string.
        Return sResult
    End Function

End Class
