''' <summary>The General tab, driven as a user does: folders and template set, Run clicked.</summary>
Public Class GeneralTests

    ''' <summary>Sets the template: field, separator, field, ...; the positions not given are "None".</summary>
    Private Shared Sub SetTemplate(ByVal Main As frmMain, ByVal ParamArray Items() As String)
        ' The seven boxes alternate field and separator in template order, so Items(0) goes to
        ' cmbField1, Items(1) to cmbSep1, Items(2) to cmbField2, and so on.
        Dim Boxes() As ComboBox = {Main.cmbField1, Main.cmbSep1, Main.cmbField2, Main.cmbSep2, Main.cmbField3, Main.cmbSep3, Main.cmbField4}
        For I As Integer = 0 To Boxes.Length - 1
            ' Positions past the given items are set to "None"; with three items, cmbSep2 through
            ' cmbField4 all become "None".
            Boxes(I).SelectedItem = If(I < Items.Length, Items(I), "None")
        Next
    End Sub

    ''' <summary>Opens frmMain on these input files, sets the template and clicks Run.</summary>
    Private Shared Function Run(ByVal Box As Sandbox, ByVal Inputs() As String, ByVal Template() As String, Optional ByVal Answer As Func(Of Form, DialogResult) = Nothing) As List(Of String)
        ' Dialogs starts its timer before Run is clicked, so each message box or frmDuplicates
        ' raised during the click is noted and answered; with no Answer, OK is pressed.
        Using Main As New frmMain, Answers As New Dialogs(Answer)
            Main.Show()
            Main.txtInputFolder.Text = Box.Files("In", Inputs)
            Main.txtOutputFolder.Text = Box.Folder("Out")
            SetTemplate(Main, Template)
            ' PerformClick returns only after the run and the modal dialogs it raised have closed,
            ' so Seen is complete when it is returned.
            Main.btnRun.PerformClick()
            Return Answers.Seen
        End Using
    End Function

    <Fact>
    Public Sub CopiesEachEntrantsImagesIntoTheirFolder()
        Using Box As New Sandbox
            ' "Moon_John Smith.jpg.jpg" gives a second Moon for the same entrant, and
            ' "NoSeparator.jpg" has no separator to split on.
            Dim Seen = Run(Box, {"Sunset_John Smith.jpg", "Moon_John Smith.jpg", "Moon_John Smith.jpg.jpg", "Tree_Jane Doe.jpg", "NoSeparator.jpg"},
                           {"Image title", "; or _", "Entrant name"})

            ' Tree sorts ordinally, so the folder whose name starts with two spaces comes before
            ' every lettered folder.
            Assert.Equal({"  FIX THESE MANUALLY/NoSeparator.jpg", "Jane Doe/Tree.jpg", "John Smith/Moon #2.jpg", "John Smith/Moon.jpg", "John Smith/Sunset.jpg"},
                         Sandbox.Tree(Box.Folder("Out")))
            ' frmDuplicates is a form, not a message box, so TextOf gives its caption followed by
            ' an empty message.
            Assert.Equal({"Identify Entrant Mis-spellings: ", "Manual Fixes Needed: 1 input files did not match the template."}, Seen)
        End Using
    End Sub

    <Fact>
    Public Sub TakesTheDollarSeparatorAndCountsUnmatchedFilesAmongAllFiles()
        Using Box As New Sandbox
            ' Files with no "$" still count as unmatched, which gives 2 here.
            Dim Seen = Run(Box, {"Sunset$Jane Doe.jpg", "Tree$John Smith.jpg", "Sunset.jpg", "Tree.jpg"},
                           {"Image title", "$", "Entrant name"})

            Assert.Equal({"  FIX THESE MANUALLY/Sunset.jpg", "  FIX THESE MANUALLY/Tree.jpg", "Jane Doe/Sunset.jpg", "John Smith/Tree.jpg"},
                         Sandbox.Tree(Box.Folder("Out")))
            Assert.Equal("Manual Fixes Needed: 2 input files did not match the template.", Seen.Last)
        End Using
    End Sub

    ''' <summary>
    ''' "Ann Lee" and "Anne Lee" are two spellings of one entrant; "Bob Roe" is unrelated.
    ''' </summary>
    Private Shared ReadOnly TwoSpellings() As String = {"Sunset_Ann Lee.jpg", "Moon_Anne Lee.jpg", "Tree_Bob Roe.jpg"}

    <Fact>
    Public Sub MergesTwoSpellingsRenamedInTheDialog()
        Using Box As New Sandbox
            Dim Suggested As String = Nothing
            Dim Seen = Run(Box, TwoSpellings, {"Image title", "; or _", "Entrant name"},
                Function(Dialog)
                    ' Answer is called for every dialog; only frmDuplicates is worked, and any
                    ' other dialog gets OK.
                    Dim Dups = TryCast(Dialog, frmDuplicates)
                    If Dups Is Nothing Then Return DialogResult.OK
                    For Each Item As ListViewItem In Dups.lvDups.Items
                        ' Both spellings start with "Ann", so both rows are ticked and Bob Roe's
                        ' row is not.
                        Item.Checked = Item.Text.StartsWith("Ann")
                    Next
                    ' The offered name is kept before it is overwritten, so the test can check the
                    ' dialog's own suggestion.
                    Suggested = Dups.txtNewName.Text
                    Dups.txtNewName.Text = "Anne Lee"
                    Dups.btnRename.PerformClick()
                    Return DialogResult.OK
                End Function)

            Assert.Equal("Anne Lee", Suggested)
            Assert.Equal({"Anne Lee/Moon.jpg", "Anne Lee/Sunset.jpg", "Bob Roe/Tree.jpg"}, Sandbox.Tree(Box.Folder("Out")))
            Assert.EndsWith(": Done.", Seen.Last)
        End Using
    End Sub

    <Fact>
    Public Sub CancelInTheDialogCopiesNothing()
        Using Box As New Sandbox
            ' Cancel is pressed on the first dialog, which is the duplicates one.
            Dim Seen = Run(Box, TwoSpellings, {"Image title", "; or _", "Entrant name"},
                           Function(Dialog) DialogResult.Cancel)

            Assert.Empty(Sandbox.Tree(Box.Folder("Out")))
            ' After Cancel no further message appears, not even a "Done".
            Assert.Equal({"Identify Entrant Mis-spellings: "}, Seen)
        End Using
    End Sub

    <Fact>
    Public Sub PutsEntrantsInClassFoldersAndLeadsTitlesWithTheSeqNumber()
        Using Box As New Sandbox
            ' A seven-item template fills all four field boxes and three separators.
            Dim Seen = Run(Box, {"Colour-201-Sunset-Jane Doe.jpg", "Mono-202-Moon-Jane Doe.jpg", "Print-203-Tree-John Smith.jpg"},
                           {"Class", "-", "Seq. Number", "-", "Image title", "-", "Entrant name"})

            ' The class becomes the outer folder and the entrant the inner one, and the title is
            ' led by the sequence number and "_": "Colour-201-Sunset-Jane Doe.jpg" gives
            ' "Colour/Jane Doe/201_Sunset.jpg".
            Assert.Equal({"Colour/Jane Doe/201_Sunset.jpg", "Mono/Jane Doe/202_Moon.jpg", "Print/John Smith/203_Tree.jpg"}, Sandbox.Tree(Box.Folder("Out")))
            ' The class dialog comes before the entrant dialog.
            Assert.Equal({"Identify Class Synonyms: ", "Identify Entrant Mis-spellings: "}, Seen.Take(2))
        End Using
    End Sub

    <Fact>
    Public Sub RunRefusesMissingFoldersAndBadTemplates()
        Using Box As New Sandbox
            ' No folders are set, so Run must refuse before it reads a template.
            Using Main As New frmMain, Answers As New Dialogs
                Main.Show()
                Main.btnRun.PerformClick()
                Assert.Equal({"Select Folders: Please select an input folder and output folder."}, Answers.Seen)
            End Using

            ' Each pair holds a template and the single message it should raise: a repeated field,
            ' "None" as the separator between two fields, and a template without Entrant name.
            Dim Cases = {
                ({"Image title", "; or _", "Image title"}, "Template Field Error: All fields in the template must be different."),
                ({"Image title", "; or _", "Entrant name", "None", "Class"}, "Template Field Error: Separator is missing between fields."),
                ({"Image title", "; or _", "Class"}, "Template Field Error: Entrant name and Image title fields must be included.")}
            For Each Refused In Cases
                ' Out is checked after each case, because the same sandbox is reused for all
                ' three.
                Assert.Equal({Refused.Item2}, Run(Box, {"Sunset_Jane Doe.jpg"}, Refused.Item1))
                Assert.Empty(Sandbox.Tree(Box.Folder("Out")))
            Next
        End Using
    End Sub

End Class
