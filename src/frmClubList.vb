Public Class frmClubList

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  Private MyParent As frmMain
  Public Sub Initialise(ByVal fMe As frmMain)
    MyParent = fMe
  End Sub

  ''' <summary>
  ''' Unticks the main window's club checkbox so it matches the closed list.
  ''' </summary>
  Private Sub frmClubList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If Not MyParent Is Nothing Then
      With MyParent
        .puClubCodes = Nothing
        .chkClubCodes.Checked = False
      End With
    End If
  End Sub

  Private Sub frmClubList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Sits below the category list, which is placed at top 50.
    Me.Top = 250
    Me.Left = 650
  End Sub
End Class
