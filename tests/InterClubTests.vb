''' <summary>The Inter-Club tab, driven as a user does, with rules files in the sandbox's rules folder.</summary>
Public Class InterClubTests

    Private Shared Sub WriteSpringRules(ByVal Box As Sandbox, ByVal ParamArray Extra() As String)
        ' Besides these fields, WriteRules sets 3 images per club exactly and at most 2 per
        ' person; Extra lines are appended after its "TieBreak: Plus mark" line.
        Box.WriteRules("Spring", "Large inter-club competition", #3/1/2026#, "Image title", "by", "Entrant name", "(None)", "(None)", Extra)
    End Sub

    ''' <summary>Two clubs' folders of entrants' folders.</summary>
    Private Shared Function MakeClubs(ByVal Box As Sandbox) As String
        ' Jane Doe has one image, whose name carries a double extension and an abbreviated
        ' entrant, and one non-image file; Tom Hill has three images, one more than the per-person
        ' limit.
        Box.Files("Clubs/Alpha/Jane Doe", "Sunrise by J Doe.jpg.jpg", "notes.txt")
        Box.Files("Clubs/Alpha/Tom Hill", "Lake.jpg", "River.jpg", "Hill.jpg")
        Box.Files("Clubs/Beta/Ann Lee", "Rain.jpg", "Snow.jpg")
        ' The folder returned holds both clubs, which Run treats as several clubs' entries.
        Return Box.Folder("Clubs")
    End Function

    ''' <summary>Opens frmMain on the Inter-Club tab, chooses the rules and folders and clicks Run.</summary>
    Private Shared Function Run(ByVal Box As Sandbox, ByVal Rules As String, ByVal Input As String, Optional ByVal Answer As Func(Of Form, DialogResult) = Nothing) As List(Of String)
        Using Main As New frmMain, Answers As New Dialogs(Answer)
            Main.Show()
            Main.tcMain.SelectedTab = Main.tabLIC
            Main.cmbRulesLIC.Text = Rules
            Main.txtInputLIC.Text = Input
            Main.txtOutputLIC.Text = Box.Folder("Out")
            Main.btnRunLIC.PerformClick()
            Return Answers.Seen
        End Using
    End Function

    <Fact>
    Public Sub ListsInterClubRulesNewestFirst()
        Using Box As New Sandbox, Main As New frmMain
            Main.Show()
            Main.tcMain.SelectedTab = Main.tabLIC
            ' With no rules file, the combo shows this prompt instead of a rule name.
            Assert.Equal("Create suitable rules then try again", Main.cmbRulesLIC.Text)

            Box.WriteRules("Old Large", "Large inter-club competition", #1/10/2025#, "Image title", "by", "Entrant name", "(None)", "(None)")
            Box.WriteRules("New Inter", "Inter-club competition", #5/1/2026#, "Image title", "by", "Entrant name", "(None)", "(None)")
            Box.WriteRules("Club Night", "Club competition", #6/1/2026#, "Image title", "by", "Entrant name", "(None)", "(None)")
            ' Leaving the tab and coming back is expected to refill the list from the rules
            ' folder.
            Main.tcMain.SelectedTab = Main.tpGeneral
            Main.tcMain.SelectedTab = Main.tabLIC
            ' "Club Night" is a club competition, so it is left out; New Inter (dated later) comes
            ' before Old Large.
            Assert.Equal({"New Inter", "Old Large"}, Main.cmbRulesLIC.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub RenamesEachClubsImagesAndLogsTheLimits()
        Using Box As New Sandbox
            WriteSpringRules(Box)
            Dim Seen = Run(Box, "Spring", MakeClubs(Box))

            Dim Out As String = Box.Folder("Out")
            Dim Made = Sandbox.Tree(Out)
            ' The entrant name is taken from the folder: "Sunrise by J Doe.jpg.jpg" becomes
            ' "Sunrise by Jane Doe.jpg".
            Assert.Contains("Alpha/Sunrise by Jane Doe.jpg", Made)
            ' Only two of Tom Hill's three images are kept; which two is not fixed here.
            Assert.Equal(2, Made.Count(Function(F) F.StartsWith("Alpha/") AndAlso F.EndsWith(" by Tom Hill.jpg")))
            ' Alpha holds three files, so skipping three leaves Beta's two images and the log.
            Assert.Equal({"Beta/Rain by Ann Lee.jpg", "Beta/Snow by Ann Lee.jpg", "Organiser Log.txt"}, Made.Skip(3))
            Dim Log As String = File.ReadAllText(Path.Combine(Out, "Organiser Log.txt"))
            Assert.Contains("Accepted: Sunrise by J Doe.jpg.jpg", Log)
            Assert.Contains("Title changed to: Sunrise", Log)
            ' notes.txt is the ignored invalid file.
            Assert.Contains("(1 Invalid file(s) ignored)", Log)
            Assert.Single(Log.Split({vbLf}, StringSplitOptions.None), Function(L) L.StartsWith("**    Rejected (Entrant limit): "))
            Assert.Contains("Correct no. of club entries found: 3", Log)
            ' Beta has only two images against the three expected.
            Assert.Contains("** Wrong no. of club entries. Expected 3; Found 2", Log)
            Assert.StartsWith("Check Input Folder: You appear to have selected a folder containing several club's entries.", Seen(0))
            Assert.EndsWith(": Done.", Seen(1))
        End Using
    End Sub

    <Fact>
    Public Sub OneClubsFolderRunsAfterOKAndStopsOnCancel()
        Using Box As New Sandbox
            WriteSpringRules(Box)
            Dim Beta As String = Path.Combine(MakeClubs(Box), "Beta")

            ' Cancel on the single-club warning stops the run before anything is written.
            Dim Seen = Run(Box, "Spring", Beta, Function(Dialog) DialogResult.Cancel)
            Assert.Equal(1, Seen.Count)
            Assert.StartsWith("Check Input Folder: You appear to have selected a single club's folder", Seen(0))
            Assert.Empty(Sandbox.Tree(Box.Folder("Out")))

            ' The same folder run again with OK is processed as Beta alone.
            Run(Box, "Spring", Beta)
            Assert.Equal({"Beta/Rain by Ann Lee.jpg", "Beta/Snow by Ann Lee.jpg", "Organiser Log.txt"}, Sandbox.Tree(Box.Folder("Out")))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesRulesItCannotUse()
        Using Box As New Sandbox
            ' The rules file then holds two TieBreak lines, and the test expects the later "Extra
            ' Image" one to be refused.
            WriteSpringRules(Box, "TieBreak:    Extra Image")
            ' Putting the entrant before the title is expected to be an unsupported filename
            ' format.
            Box.WriteRules("Entrant First", "Large inter-club competition", #3/1/2026#, "Entrant name", "by", "Image title", "(None)", "(None)")
            Dim Clubs As String = MakeClubs(Box)

            ' "Gone" has no rules file at all.
            For Each Refused In {("Gone", "Rules Not Found: The rules you have selected do not appear to exist."),
                                 ("Spring", "Unsupported Feature: 'Extra Image' tie breaks are not supported"),
                                 ("Entrant First", "Unsupported Rules Filename Format: Only the following filename formats are supported:")}
                Dim Seen = Run(Box, Refused.Item1, Clubs)
                ' Each refusal is a single message, and nothing is copied.
                Assert.Equal(1, Seen.Count)
                Assert.StartsWith(Refused.Item2, Seen(0))
                Assert.Empty(Sandbox.Tree(Box.Folder("Out")))
            Next
        End Using
    End Sub

End Class
