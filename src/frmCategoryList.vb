Public Class frmCategoryList

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  Private Sub frmCategoryList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' StartPosition is Manual, so this fixed spot is kept.
    Me.Top = 50
    Me.Left = 650
  End Sub


  Private MyParent As frmMain
  Public Sub Initialise(ByVal fMe As frmMain)
    MyParent = fMe
  End Sub

  ''' <summary>
  ''' Unticks the main window's checkbox so it matches the closed list.
  ''' </summary>
  Private Sub frmCategoryList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If Not MyParent Is Nothing Then
      With MyParent
        .puCategoryCodes = Nothing
        .chkCompCodes.Checked = False
      End With
    End If
  End Sub
End Class
