''' <summary>
''' Dialog for merging near-duplicate names: Initialise fills the list from a string ArrayList and
''' sets captions by kind, and the user ticks variants of one name and renames them as a group.
''' Checked mirrors each list row's tick state by index, and the ItemCheck handler keeps the
''' proposed name in step with it. Rename writes the new name into each ticked row's second column,
''' then RetrieveChanges returns a Hashtable mapping each original name to its new one. Call
''' Initialise before showing the form and RetrieveChanges after it closes.
''' </summary>
Public Class frmDuplicates
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tick state per list row, same index as lvDups.Items; sized in Initialise, so every handler
    ''' depends on Initialise having run first.
    ''' </summary>
    Dim Checked() As Boolean



    Public Function Initialise(ByVal Kind As String, ByVal A As ArrayList) As Integer

        ' Compared case-insensitively; any other Kind gets the entrant wording.
        If Kind.ToLower = "classes" Then
            Me.Text = "Identify Class Synonyms"
            lblHelp.Text = "Look in the list below for similar names for the same class." & vbNewLine _
                            & vbNewLine _
                            & "Check all those for one class, edit the new class name and click the Rename button." & vbNewLine _
                            & vbNewLine _
                            & "Repeat if necessary, then click OK."
            grpRename.Text = "Rename Classes"
        Else
            Me.Text = "Identify Entrant Mis-spellings"
            lblHelp.Text = "Look in the list below for mis-spelt names for the same entrant." & vbNewLine _
                            & vbNewLine _
                            & "Check all those for one entrant, edit the new name and click the Rename button." & vbNewLine _
                            & vbNewLine _
                            & "Repeat if necessary, then click OK."
            grpRename.Text = "Rename Entrants"
        End If

        ' An empty ArrayList yields a zero-length array, so the loops elsewhere simply do nothing.
        ReDim Checked(A.Count - 1)

        Dim o As Object
        Dim sName As String
        Dim oListItem As ListViewItem


        For Each o In A
            sName = CType(o, String)
            oListItem = lvDups.Items.Add(sName)
            oListItem.Checked = False
            oListItem.ForeColor = Color.Blue
        Next
        Return 0
    End Function

    Public Function RetrieveChanges() As Hashtable
        Dim A As New Hashtable
        Dim oListItem As ListViewItem
        ' Rows without a second column, or with an empty one, were never renamed and are left out;
        ' names must be distinct, since Hashtable.Add throws on a repeated key.
        For i As Integer = 0 To Checked.Length - 1
            oListItem = lvDups.Items(i)
            If oListItem.SubItems.Count > 1 Then
                If oListItem.SubItems(1).Text.Length <> 0 Then
                    A.Add(oListItem.Text, oListItem.SubItems(1).Text)
                End If
            End If
            oListItem = Nothing
        Next
        Return A
    End Function

    Private Sub frmDuplicates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub lvDups_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvDups.ItemCheck
        ' ItemCheck fires before the row's state changes, so NewValue, not the item's Checked
        ' property, gives the new state.
        Checked(e.Index) = (e.NewValue = CheckState.Checked)

        Dim NewName As String = ""
        Dim Max As Integer = 0
        Dim L As Integer
        ' Proposes the longest ticked name; with "Smith J" (7) and "J Smith Jnr" (11) ticked, the
        ' box shows "J Smith Jnr", and ties keep the earlier row.
        For i As Integer = 0 To Checked.Length - 1
            If Checked(i) Then
                L = lvDups.Items(i).Text.Length
                If L > Max Then
                    Max = L
                    NewName = lvDups.Items(i).Text
                End If
            End If
        Next
        Me.txtNewName.Text = NewName

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRename.Click

        ' Read once up front because unticking rows below re-fires ItemCheck, which rewrites
        ' txtNewName.
        Dim NewName As String = txtNewName.Text
        Dim oListItem As ListViewItem
        For i As Integer = 0 To Checked.Length - 1
            If Checked(i) Then
                oListItem = lvDups.Items(i)
                If oListItem.SubItems.Count > 1 Then
                    oListItem.SubItems(1).Text = NewName
                Else
                    oListItem.SubItems.Add(NewName)
                End If
                ' Unticking clears Checked(i) through ItemCheck, so the next Rename only touches
                ' newly ticked rows; grey marks rows already renamed.
                oListItem.Checked = False
                oListItem.ForeColor = Color.Gray
                oListItem = Nothing
            End If
        Next
    End Sub

End Class
