''' <summary>
''' Checks that a new frmMain has a title ending in a three-part version number and shows only the
''' General and Inter-Club tabs. It also checks that the input folder and third field chosen in an
''' earlier window, closed before it opened, come back.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub OpensWithTwoTabsAndRestoresKeptSettings()
        Using Box As New Sandbox
            Dim InFolder As String = Box.Folder("In")
            Using First As New frmMain
                First.Show()
                First.txtInputFolder.Text = InFolder
                First.cmbField3.SelectedItem = "Class"
            End Using

            Using Main As New frmMain
                Main.Show()
                Assert.Matches("^ElteNix Organiser \d+\.\d+\.\d+$", Main.Text)
                Assert.Equal({"General", "Inter-Club"}, Main.tcMain.TabPages.Cast(Of TabPage).Select(Function(P) P.Text))
                Assert.Equal(InFolder, Main.txtInputFolder.Text)
                Assert.Equal("Class", Main.cmbField3.Text)
            End Using
        End Using
    End Sub

End Class
