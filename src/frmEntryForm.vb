''' <summary>
''' Floating entry window placed at a fixed screen position on load; once Initialise has stored the
''' main form, closing it clears that form's puEntryForm reference and unticks its chkEntryForm box.
''' </summary>
Public Class frmEntryForm

    Private MyParent As frmMain

    Private Sub frmEntryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 50
        Me.Left = 700
    End Sub

    Public Sub Initialise(ByVal fMe As frmMain)
        MyParent = fMe
    End Sub

    Private Sub frmEntryForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not MyParent Is Nothing Then
            With MyParent
                .puEntryForm = Nothing
                .chkEntryForm.Checked = False
            End With
        End If
    End Sub
End Class
