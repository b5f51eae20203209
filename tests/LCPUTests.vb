''' <summary>
''' The L&CPU converter (tab tpLCPU, which frmMain_Load takes out of the window), run through its
''' Run button with the workbooks in tests/data and the Excel stand-in.
''' </summary>
Public Class LCPUTests

    ''' <summary>
    ''' The data folder next to the test assembly holds the Codes and Entry Form workbooks.
    ''' </summary>
    Private Shared ReadOnly Data As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    ''' <summary>Sets the tab's fields as its browse buttons and boxes set them, then clicks Run.</summary>
    Private Shared Function Run(ByVal Main As frmMain, ByVal Box As Sandbox, ByVal Sheet As String) As List(Of String)
        Main.txtCodeFile.Text = Path.Combine(Data, "Codes.xlsx")
        Main.txtEntryForm.Text = Path.Combine(Data, "Entry Form.xlsx")
        Main.txtSheet.Text = Sheet
        Main.txtStartRow.Text = "3"
        ' Going by the expected file list, "ABC1042 Sunset.jpg" gives reference ABC142: club ABC,
        ' category 1, number 42; "Notes.jpg" fits no reference, and ABC1046 has no entry.
        Main.txtLCPUInputFol.Text = Box.Files("Images", "ABC1042 Sunset.jpg", "ABC1043 Lake.jpg", "ABC2044 Storm.jpg", "ABC1046 Extra.jpg", "Notes.jpg")
        Main.txtLCPUFolder.Text = Box.Folder("Out")
        Using Answers As New Dialogs
            ' The tab is out of the window, so PerformClick (which needs a button that can be
            ' selected) does nothing: the click is raised as the button raises it.
            GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.btnLCPURun, {EventArgs.Empty})
            Return Answers.Seen
        End Using
    End Function

    Private Shared Function Rows(ByVal List As ListView) As String()
        ' Each row becomes its subitem texts joined by "|".
        Return List.Items.Cast(Of ListViewItem).Select(Function(I) String.Join("|", I.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))).ToArray()
    End Function

    <Fact>
    Public Sub CopiesEachEntrysImageIntoItsCategoryFolder()
        Using Box As New Sandbox, Main As New frmMain
            Main.Show()
            ' Ticking all four boxes opens the four list windows that are read below.
            For Each Tick In {Main.chkCompCodes, Main.chkClubCodes, Main.chkEntryForm, Main.chkFileList}
                Tick.Checked = True
            Next
            Dim Seen = Run(Main, Box, "1")
            ' Exactly one frmErrorLog is expected to be open after the run.
            Dim ErrorLog = Application.OpenForms.OfType(Of frmErrorLog).Single()
            ' Finally closes the other windows even when an assertion fails, so later tests do not
            ' find them in OpenForms.
            Try
                Assert.Equal({"Complete: Done."}, Seen)
                Assert.Equal({"(ABC) Abbey Camera Club # Nature/ABC142 Sunset_Jane Doe.jpg", "(ABC) Abbey Camera Club # Nature/ABC143 Lake_Tom Hill.jpg",
                              "(ABC) Abbey Camera Club # Open/ABC244 Storm_Ann Lee.jpg", "Abbey Camera Club Log.txt"}, Sandbox.Tree(Box.Folder("Out")))
                Dim Problems = {"Bad reference|Image filename 'Notes' is incorrectly formatted",
                                "Missing image|Image for reference 'ABC145' is missing",
                                "Missing details|File 'ABC1046 Extra.jpg' has no entry details"}
                ' The error log lists the three problems in this order, then the summary row.
                Assert.Equal(Problems.Concat({"Completed.|3 images in 2 categories processed"}), Rows(ErrorLog.lv))
                Dim Log As String = File.ReadAllText(Path.Combine(Box.Folder("Out"), "Abbey Camera Club Log.txt"))
                ' In the log file each problem's kind is padded to 20 characters and followed by
                ' its message; "Bad reference" gets seven spaces.
                Assert.All(Problems, Sub(P) Assert.Contains(P.Split("|"c)(0).PadRight(20) & P.Split("|"c)(1), Log))

                ' The list windows are reached through shared members of frmMain, not through the
                ' instance.
                Assert.Equal({"1|Nature", "2|Open"}, Rows(frmMain.puCategoryCodes.lv))
                Assert.Equal({"ABC|Abbey Camera Club", "XYZ|Xenon Photo Society"}, Rows(frmMain.puClubCodes.lv))
                ' ABC145 is on the entry form but has no image, which causes the "Missing image"
                ' row.
                Assert.Equal({"ABC142|Sunset|Jane|Doe", "ABC143|Lake|Tom|Hill", "ABC244|Storm|Ann|Lee", "ABC145|Frost|Bob|Roe"}, Rows(frmMain.puEntryForm.lv))
                Assert.Equal({"ABC142|ABC|1|42|ABC1042 Sunset.jpg", "ABC143|ABC|1|43|ABC1043 Lake.jpg", "ABC244|ABC|2|44|ABC2044 Storm.jpg", "ABC146|ABC|1|46|ABC1046 Extra.jpg"},
                             Rows(frmMain.puFileList.lv))

                ' Closing a list by hand forgets that list only and unticks its box.
                frmMain.puCategoryCodes.Close()
                ' Closing the window by hand clears its shared member.
                Assert.Null(frmMain.puCategoryCodes)
                Assert.False(Main.chkCompCodes.Checked)
                Assert.NotNull(frmMain.puEntryForm)
                ' Unticking the box closes its window.
                Main.chkEntryForm.Checked = False
                Assert.Empty(Application.OpenForms.OfType(Of frmEntryForm))
            Finally
                ' ToArray copies the list first, because closing a form changes OpenForms while
                ' the loop runs.
                For Each Open As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F IsNot Main).ToArray()
                    Open.Close()
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StopsWhenTheEntryFormLacksTheSheet()
        Using Box As New Sandbox, Main As New frmMain
            Main.Show()
            ' The entry form has no sheet "3", so the run stops with one message and writes
            ' nothing.
            Assert.Equal({"Missing Sheet: The sheet specified for digital entries does not exist."}, Run(Main, Box, "3"))
            Assert.Empty(Sandbox.Tree(Box.Folder("Out")))
        End Using
    End Sub

End Class
