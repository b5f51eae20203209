' Reorganises competition image files in three ways, each driven from its own tab. The general tab
' matches every filename against a pattern built from the template combos. Pass1 collects entrant
' and class names and lets the user merge spellings in a duplicates dialog. Pass2 then copies each
' file into entrant (and optional class) folders, falling back to a manual folder. The
' large-interclub tab walks club and entrant folders under a loaded Rules object, enforces
' per-entrant and per-club limits, copies renamed files per club and writes a log. The
' reference-number tab reads club and category codes and an entry form through one hidden Excel
' instance, then copies matched images into category folders.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel
Imports EvmemexClasses

Partial Public Class frmMain

    ''' <summary>
    ''' Filled by MakeXLList from sheet 1 of the code workbook, with column A as the key and column
    ''' B as the value; DoProcessing looks up the club name here by the club code of the first
    ''' entry.
    ''' </summary>
    Public ClubCodes As New Hashtable
    ''' <summary>
    ''' ThisClubCode comes from the first entry-form row; ThisClub is the looked-up name, used in
    ''' category folder names and in the error log file name.
    ''' </summary>
    Public ThisClubCode, ThisClub As String
    ''' <summary>
    ''' Filled from sheet 2 of the code workbook; ShowList and DoProcessing treat the keys as
    ''' Double, so lookups convert through CDbl.
    ''' </summary>
    Public CategoryCodes As New Hashtable
    ''' <summary>
    ''' Holds the UsedRange.Value array of the chosen entry sheet, read with 1-based (row, column)
    ''' indices; EntryRows and EntryCols are its two dimension lengths.
    ''' </summary>
    Public EntryForm As Object
    Public EntryCols, EntryRows As Integer
    ''' <summary>
    ''' Entry structures in entry-form row order, rebuilt on every LoadForm call.
    ''' </summary>
    Public Entries As New ArrayList
    ''' <summary>
    ''' FileDetails structures in ascending reference-number order; because FileDetails is a
    ''' structure, DoProcessing updates PF by writing a modified copy back into the list.
    ''' </summary>
    Public ImageFiles As New ArrayList
    Public StartRow As Integer
    ''' <summary>
    ''' 1-based sheet number typed by the user; inside LoadForm a local worksheet shadows this name,
    ''' so the field is read there as Me.Sheet.
    ''' </summary>
    Dim Sheet As Integer
    ''' <summary>
    ''' Created lazily by LoadCodes or LoadForm, kept hidden and reused between runs, and quit when
    ''' the form closes.
    ''' </summary>
    Public App As Excel.Application
    ''' <summary>
    ''' Counters reset and set by DoProcessing and shown in the completion line of the error log.
    ''' </summary>
    Public CatCount, FileCount As Integer

    ''' <summary>
    ''' Each map takes a name as spelled in the Entrants or Classes list to the folder name to use.
    ''' A zero-length entrant value sends the file to the manual folder, and a zero-length class
    ''' value means no class folder.
    ''' </summary>
    Public ClassMap As New Hashtable
    Public EntrantMap As New Hashtable
    ''' <summary>
    ''' Both lists stay sorted under a case-insensitive comparer with one element per
    ''' case-insensitive name; ReMapCase relies on that order for its binary search.
    ''' </summary>
    Public Entrants As New ArrayList
    Public Classes As New ArrayList

    ''' <summary>
    ''' One row of the entry form. Ref joins club code, competition number and item number without
    ''' separators so it can equal a FileDetails.EntryCode, e.g. "ABC" + 2 + 15 gives "ABC215".
    ''' </summary>
    Public Structure Entry
        Public ClubCode As String
        Public Comp As Integer
        Public Item As Integer
        Public Title, Forename, Surname As String
        Public Ref As String
    End Structure

    ''' <summary>
    ''' Chooses which pop-up list ShowList refreshes or closes.
    ''' </summary>
    Public Enum ListIndex
        Categories
        Clubs
        Entries
        Files
    End Enum

    ''' <summary>
    ''' A file stays None until DoProcessing matches it to an entry-form row; any file still None
    ''' afterwards is reported as lacking entry details.
    ''' </summary>
    Public Enum PFlag
        None = 0
        OK = 2
    End Enum

    ''' <summary>
    ''' Parsed from an image filename by LoadFiles: the first three characters are the club code,
    ''' the fourth the competition code, and the digits after that the entry number.
    ''' </summary>
    Public Structure FileDetails
        Public Filename As String
        Public ClubCode As String
        Public CompCode As String
        Public EntryNumber As String
        Public EntryCode As String
        Public PF As PFlag
    End Structure

    ''' <summary>
    ''' Built once in Pass1 and reused by Pass2, so both passes parse filenames with the same
    ''' pattern.
    ''' </summary>
    Public REString As String = ""

    ''' <summary>
    ''' These are the numbers of the named groups (?&lt;1&gt; to (?&lt;4&gt; that MakeRegex emits
    ''' for entrant name, image title, class and sequence number respectively.
    ''' </summary>
    Public Const EIX As Integer = 1
    Public Const TIX As Integer = 2
    Public Const CIX As Integer = 3
    Public Const SIX As Integer = 4

    ''' <summary>
    ''' Read and written with a Cache.Keys value and an optional index; the change handlers save
    ''' control values here and SetFields restores them at load.
    ''' </summary>
    Public gLUC As New Cache(Cache.RegHive.CurrentUser)
    Public gAssy As New AssemblyInfo
    ''' <summary>
    ''' Set only at the end of frmMain_Load, so combo changes made while SetFields restores values
    ''' are not written back.
    ''' </summary>
    Public gInitialised As Boolean = False

    ''' <summary>
    ''' One pop-up of each kind is shared; ShowList creates, reuses or closes these, and a Nothing
    ''' reference means a new one is made next time.
    ''' </summary>
    Public Shared puClubCodes As frmClubList
    Public Shared puCategoryCodes As frmCategoryList
    Public Shared puEntryForm As frmEntryForm
    Public Shared puFileList As frmFileList
    Dim puErrorLog As frmErrorLog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Rules files are listed from the "ElteNix" subfolder of "Evmemex Imaging" under local
    ''' application data.
    ''' </summary>
    Public Shared FolBase As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
    Public Shared RulesSettingsFolder As String = Path.Combine(Path.Combine(FolBase, "Evmemex Imaging"), "ElteNix")

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CN As String = ControlChars.NewLine
        Dim CNCN As String = ControlChars.NewLine & ControlChars.NewLine
        Dim Search As String
        Dim TextHere As Integer

        With rtbHelp
            .Clear()
            .AppendText("This applet takes a collection of competition images in a single folder and creates a separate folder for each entrant into which it puts their entries, with a suitably adjusted filename.  Any filenames that do not match the template below are put into the 'FIX THESE MANUALLY' folder." & CNCN)
            .AppendText("If a Seq. Number is specified, it will be output before the title with an underscore in between." & CNCN)
            .AppendText("If a Class field is specified, a folder will be created for each class and entrants' folders will be put in the relevant class folders." & CNCN)
            .AppendText("Any duplicate extensions (e.g. .jpg.jpg) will be tidied.  Duplicate titles will have #2, #3 ... appended." & CNCN)
            .AppendText("If the output folder contains any files or folders initially they will be deleted.")
        End With

        With rtbLICHelp
            .Clear()
            .AppendText("This applet converts a folder containing a set of club folders into a suitable form for the chosen ElteNix 'Large Interclub' competition." & CN)
            .AppendText(vbTab & ". Each club folder should be named with the club's name." & CN)
            .AppendText(vbTab & ". Each club folder contains one folder for each entrant.  The folder name is the entrant's name." & CN)
            .AppendText(vbTab & ". The entrant's folders contain their images." & CN)
            .AppendText(vbTab & ". Image file names should be in the form specified in the selected rules, excluding the entrant's name. " & CNCN)
            .AppendText("The applet checks  and reports cases where too many entries have been submitted, but leaves other checks for ElteNix to perform when the output is loaded." & CNCN)
            .AppendText("See 'ElteNix Organiser User Guide' for more information.")

            ' Colours the first occurrence of "excluding" in the help text red; IndexOf returns -1
            ' when the word is absent, and then nothing is selected.
            Search = "excluding"
            TextHere = .Text.IndexOf(Search)
            If TextHere <> -1 Then   'If has text
                .Select(TextHere, Search.Length)
                .SelectionColor = Color.Red
            End If
        End With

        With rtbLCPUHelp
            .Clear()
            .AppendText("This applet converts a club's folder of images with reference numbers for an L&CPU interclub competition ")
            .AppendText("to new folders that can be used as input for ElteNix's 'Large Interclub' competition type." & CNCN)
            .AppendText("The club's Excel entry form and an Excel workbook with club names and competition categories are also needed.")
        End With

        ' Restores saved settings before gInitialised is set, so the combo handler ignores these
        ' assignments; the folder text handlers are unguarded and simply store the same values
        ' again.
        SetFields()
        tcMain.TabPages.Remove(tpLCPU)
        Text = "ElteNix Organiser " & gAssy.Version

        ' Selecting the general tab first, then setting gInitialised last, means any tab-change
        ' work during load runs before settings can be saved.
        tcMain.SelectedTab = tpGeneral

        ClearTables()
        gInitialised = True
    End Sub

    ''' <summary>
    ''' Dispatches on the TabIndex property of the selected page rather than its position. Pages 1
    ''' and 2 reload the rules combo, so rules files created since the last visit appear.
    ''' </summary>
    Private Sub tcMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcMain.SelectedIndexChanged
        Select Case tcMain.SelectedTab.TabIndex
            Case 0
                lblHelp.Text = "The tab below provides a way to re-format competition entries" & ControlChars.NewLine _
                        & "into a suitable format for ElteNix's club competitions."
            Case 1, 2
                lblHelp.Text = "The tab below provides a way to re-format competition entries" & ControlChars.NewLine _
                        & "into a suitable format for ElteNix's " & "Large Interclub" & " competitions."
                RefreshCompCombo()
        End Select
    End Sub

    ''' <summary>
    ''' The sender identifies which combo changed, and its text is stored under the matching key and
    ''' index; nothing is stored before initialisation completes.
    ''' </summary>
    Private Sub cmbField1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbField1.SelectedIndexChanged, cmbField2.SelectedIndexChanged, cmbField3.SelectedIndexChanged, cmbField4.SelectedIndexChanged, cmbSep1.SelectedIndexChanged, cmbSep2.SelectedIndexChanged, cmbSep3.SelectedIndexChanged, cmbRulesLIC.SelectedIndexChanged
        If gInitialised Then
            If sender Is cmbField1 Then
                gLUC(Cache.Keys.Field, 1) = cmbField1.Text
            ElseIf sender Is cmbField2 Then
                gLUC(Cache.Keys.Field, 2) = cmbField2.Text
            ElseIf sender Is cmbField3 Then
                gLUC(Cache.Keys.Field, 3) = cmbField3.Text
            ElseIf sender Is cmbField4 Then
                gLUC(Cache.Keys.Field, 4) = cmbField4.Text
            ElseIf sender Is cmbSep1 Then
                gLUC(Cache.Keys.Separator, 1) = cmbSep1.Text
            ElseIf sender Is cmbSep2 Then
                gLUC(Cache.Keys.Separator, 2) = cmbSep2.Text
            ElseIf sender Is cmbSep3 Then
                gLUC(Cache.Keys.Separator, 3) = cmbSep3.Text
            ElseIf sender Is cmbRulesLIC Then
                gLUC(Cache.Keys.RulesLIC) = cmbRulesLIC.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Folder paths are saved on every change, including those made by SetFields and the browse
    ''' buttons.
    ''' </summary>
    Private Sub txtInputFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInputFolder.TextChanged, txtOutputFolder.TextChanged, txtInputLIC.TextChanged, txtOutputLIC.TextChanged
        If sender Is txtInputFolder Then
            gLUC(Cache.Keys.InFolder) = txtInputFolder.Text
        ElseIf sender Is txtOutputFolder Then
            gLUC(Cache.Keys.OutFolder) = txtOutputFolder.Text
        ElseIf sender Is txtInputLIC Then
            gLUC(Cache.Keys.InLICFolder) = txtInputLIC.Text
        ElseIf sender Is txtOutputLIC Then
            gLUC(Cache.Keys.OutLICFolder) = txtOutputLIC.Text
        End If
    End Sub

    ''' <summary>
    ''' Discarding every key press makes these boxes accept values only from drop-down lists and
    ''' browse dialogs, so saved values always come from offered choices.
    ''' </summary>
    Private Sub cmbField1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbField1.KeyPress, cmbField2.KeyPress, txtInputFolder.KeyPress, txtOutputFolder.KeyPress, cmbSep1.KeyPress, cmbSep2.KeyPress, cmbField3.KeyPress, txtInputLIC.KeyPress, cmbRulesLIC.KeyPress, txtOutputLIC.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Quits the hidden Excel instance if one was started, so it does not outlive the form.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not App Is Nothing Then
            App.Quit()
        End If
    End Sub

    ''' <summary>
    ''' Validation runs in a fixed order: folders, output emptiness, distinct fields, separators,
    ''' then the two mandatory fields. Pass1 and Pass2 run only if all checks pass. The closing
    ''' message depends on how many files landed in the manual folder.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Dim OFolder As String

        ' These two names are searched for as substrings of the joined combo texts to require that
        ' both fields appear somewhere in the template.
        Dim Comps() As String = {"Entrant name", "Image title"}

        If txtInputFolder.Text.Length = 0 OrElse txtOutputFolder.Text.Length = 0 Then
            MsgBox("Please select an input folder and output folder.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Select Folders")
            Exit Sub
        End If

        If Directory.Exists(txtInputFolder.Text) = False Then
            MsgBox("The input folder does not exist. Please select another one.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Select Input Folder")
            Exit Sub
        End If

        If Directory.Exists(txtOutputFolder.Text) = False Then
            MsgBox("The output folder does not exist." & ControlChars.NewLine & "Please create it or select another folder.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Select Output Folder")
            Exit Sub
        End If

        OFolder = txtOutputFolder.Text
        Dim DIO As New DirectoryInfo(OFolder)
        Dim FIO() As FileInfo = DIO.GetFiles
        Dim DDO() As DirectoryInfo = DIO.GetDirectories
        ' A non-empty output folder is emptied only after the user agrees; refusing clears the
        ' output box and stops the run.
        If DDO.Length <> 0 OrElse FIO.Length <> 0 Then
            If MsgBox("The output folder is not empty." & ControlChars.NewLine & ControlChars.NewLine _
                    & "Are you sure you want the files and folders in it to be deleted?", MsgBoxStyle.Question + MsgBoxStyle.OKCancel, "Output Folder Is Not Empty") = MsgBoxResult.OK Then
                Directory.Delete(OFolder, True)
                Directory.CreateDirectory(OFolder)
            Else
                txtOutputFolder.Text = ""
                Exit Sub
            End If
        End If

        Dim V As Integer
        Dim Flds() As String
        ' CheckFields returns the number of template fields used, or its negative if a field
        ' repeats or a None sits between used fields.
        V = CheckFields(Flds)
        If V < 0 Then
            MsgBox("All fields in the template must be different.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Template Field Error")
            Exit Sub
        End If
        ' Example: with three fields, separators "-", "None", "None" give +1 (missing separator),
        ' while "-", "_", "#" give -1 (a trailing separator that is not None).
        Select Case CheckSeps(V)
            Case Is > 0
                MsgBox("Separator is missing between fields.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Template Field Error")
                Exit Sub
            Case Is < 0
                MsgBox("Trailing separators must be 'None'.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Template Field Error")
                Exit Sub
        End Select


        Dim sTemp As String = cmbField1.Text & ";" & cmbField2.Text & ";" & cmbField3.Text & ";" & cmbField4.Text
        If sTemp.IndexOf(Comps(0)) < 0 OrElse sTemp.IndexOf(Comps(1)) < 0 Then
            MsgBox("Entrant name and Image title fields must be included.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Template Field Error")
            Exit Sub
        End If

        ' The output folder is deleted and recreated again here whatever the earlier check found;
        ' any exception, such as a file in use, is ignored.
        Dim Folder As String = txtOutputFolder.Text
        Try
            Directory.Delete(Folder, True)
            Directory.CreateDirectory(Folder)
        Catch ex As Exception
        End Try

        Dim Folder1 As String = txtInputFolder.Text
        Dim DI1 As New DirectoryInfo(Folder1)
        ' Pass1 returns False when the user cancels a duplicates dialog, and then no files are
        ' copied.
        If Pass1(DI1) = True Then

            Dim AllCount As Integer = 0
            Dim ManualCount As Integer = 0

            Pass2(DI1, Folder, ManualCount, AllCount)

            Dim Report As String
            ' AllCount of 0 also lands in the first branch, since both counts are zero. With 20
            ' files, 19 manual gives "Most" (19 > 18), while 18 manual falls to the count message.
            If ManualCount = AllCount Then
                Report = "No input files matched the template."
            ElseIf ManualCount > 0.9 * AllCount Then
                Report = "Most input files did not match the template."
            ElseIf ManualCount = 0 Then
                MsgBox("Done.")
                Exit Sub
            Else
                Report = ManualCount & " input files did not match the template."
                MsgBox(Report, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Manual Fixes Needed")
                Exit Sub
            End If
            MsgBox(Report & ControlChars.NewLine & "Did you set the separator correctly?", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Check Separator")

        End If
    End Sub

    ''' <summary>
    ''' Sets the input box first, then clears it again if the folder holds no files; hidden files
    ''' still count as files here. Subfolders only produce a warning, because the passes read only
    ''' the top-level files.
    ''' </summary>
    Private Sub btnBrowseInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseInput.Click
        Dim Folder As String
        Dim DI As DirectoryInfo
        Dim DD() As DirectoryInfo
        Dim FI() As FileInfo

        With fbdInputFolder
            .Description = "Select the folder containing the images to organise."
            If .ShowDialog() = DialogResult.OK Then Folder = .SelectedPath Else Folder = ""

            If Folder.Length = 0 Then
                'OK.  User selected Cancel
            Else
                txtInputFolder.Text = Folder
                DI = New DirectoryInfo(Folder)
                FI = DI.GetFiles
                DD = DI.GetDirectories
                If FI.Length = 0 Then
                    MsgBox("This folder does not contain any files.", MsgBoxStyle.OKOnly, "Folder Is Empty")
                    txtInputFolder.Text = ""
                    Exit Sub
                End If

                If DD.Length <> 0 Then
                    MsgBox("This folder contains one or more sub-folders." & ControlChars.NewLine & ControlChars.NewLine & "These sub-folders will be ignored.", , "Folder Has Sub-Folders")
                End If


            End If
        End With
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        Dim Folder As String

        With fbdOutputFolder
            .Description = "Select (or create) a folder for the reorganisation."
            If .ShowDialog() = DialogResult.OK Then Folder = .SelectedPath Else Folder = ""

            If Folder.Length = 0 Then
                'OK.  User selected cancel
            Else
                txtOutputFolder.Text = Folder
            End If
        End With
    End Sub

    'Get maximum number of fields specified
    'Ensure fields are different
    'F returns the sequence of fields
    'Return the number of fields or its negative for an error
    Private Function CheckFields(ByRef F() As String) As Integer
        ' Example: "Entrant name", "Image title", "None", "None" trims to two fields and returns
        ' 2. "Entrant name", "None", "Image title", "None" trims to three, hits the None hole and
        ' returns -3. All four None gives 0, and the mandatory-field check in btnRun then rejects
        ' it.
        Dim S() As String = ToStrings(cmbField1.Text, cmbField2.Text, cmbField3.Text, cmbField4.Text)
        Dim NF As Integer = S.Length
        Dim I, J As Integer

        For I = S.Length - 1 To 0 Step -1		 'Remove trailing 'None's
            If S(I) <> "None" Then Exit For
            NF = NF - 1
        Next I
        For I = NF - 1 To 0 Step -1
            If S(I) = "None" Then		 'There is a hole in the middle
                Return -NF
            End If
            For J = I - 1 To 0 Step -1
                If S(I) = S(J) Then
                    Return -NF
                End If
            Next
        Next

        ' Shrinks the array to the used fields only; with NF of 0 this leaves an empty array.
        ReDim Preserve S(NF - 1)
        F = S
        Return NF
    End Function

    'Return +1 if there is a missing separator between items (0 if OK)
    'And -1 if there is an unwanted trailing separator
    Private Function CheckSeps(ByVal NF As Integer) As Integer
        Dim I As Integer

        ' A field count outside 1 to 4 reports no separator problem, leaving error reporting to
        ' the field checks.
        If NF <= 0 OrElse NF > 4 Then Return 0
        Dim S() As String = ToStrings(cmbSep1.Text, cmbSep2.Text, cmbSep3.Text)
        ' With NF fields only the first NF-1 separators are used. For NF = 1 none are used, so all
        ' three must be None.
        Dim D2 As Integer = NF - 1
        For I = 0 To D2 - 1		 'Look for a 'hole' in the separators
            If S(I) = "None" Then		 'e.g.  ; - None - _:  where there are three
                Return 1		 'items.  Only the first 2 separators are valid
            End If
        Next
        For I = D2 To S.Length - 1
            If S(I) <> "None" Then
                Return -1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Resets the name lists and maps so a new Pass1 run starts from nothing.
    ''' </summary>
    Private Sub ClearTables()
        Entrants.Clear()
        Classes.Clear()
        EntrantMap.Clear()
        ClassMap.Clear()
    End Sub

    'If a list of unique entries is OK, it just populates the Map
    '   It might involve editing the Map via a temporary form if two similar but different
    '    items are found in AL.
    Private Function GetMappings(ByVal Kind As String, ByVal AL As ArrayList, ByRef Map As Hashtable) As Boolean
        ' The dialog receives the sorted names and returns a table of changed names. Changed names
        ' are added to Map with their new value and removed from a working copy. Every name left
        ' in the copy then maps to itself. The main form is hidden while the modal dialog is open,
        ' and cancelling leaves Map untouched and returns False.
        Dim Res As Boolean = True
        Dim FormDup As frmDuplicates = New frmDuplicates
        FormDup.Initialise(Kind, AL)
        Me.Visible = False
        If FormDup.ShowDialog = DialogResult.OK Then
            Dim HT As Hashtable = FormDup.RetrieveChanges
            ' The working copy is searched and shrunk, so the caller's list is left as Pass2 needs
            ' it for ReMapCase.
            Dim Unique As New ArrayList
            Dim I As Integer
            For I = 0 To AL.Count - 1
                Unique.Add(AL(I))
            Next
            Map.Clear()
            Dim DE As DictionaryEntry
            Dim Ix As Integer
            For Each DE In HT
                Map.Add(DE.Key, DE.Value)
                Ix = Unique.BinarySearch(DE.Key) 'Mapped Key is no longer unique
                If Ix >= 0 Then Unique.RemoveAt(Ix)
            Next
            Dim J As Object
            For Each J In Unique	 'Who knows which object is unique by now!!
                Map.Add(CStr(J), CStr(J))
            Next
        Else
            Res = False
        End If
        FormDup.Dispose()
        FormDup = Nothing
        Me.Visible = True
        Return Res
    End Function

    ''' <summary>
    ''' Returns the distinct map values sorted: BinarySearch gives the complement of the insertion
    ''' point when a value is absent. For example, values "A", "B", "A" yield "A", "B".
    ''' </summary>
    Private Function GetUnique(ByVal HT As Hashtable) As ArrayList
        Dim AL As New ArrayList

        For Each J As Object In HT.Values
            Dim S As String = CStr(J)
            Dim I As Integer = AL.BinarySearch(S)
            If I < 0 Then
                I = Not (I)
                AL.Insert(I, S)
            End If
        Next

        Return AL
    End Function


    ''' <summary>
    ''' Trims and replaces each non-overlapping double space once, so three spaces become two.
    ''' </summary>
    Private Function MakeFolderName(ByVal e As String) As String
        Return e.Trim.Replace("  ", " ")
    End Function


    ''' <summary>
    ''' Pairs two equal-length arrays into a table; mismatched or missing arrays give Nothing, and a
    ''' repeated key makes Hashtable.Add throw.
    ''' </summary>
    Public Function MkHash(ByVal key() As String, ByVal val() As String) As Hashtable
        Dim i As Integer
        If key Is Nothing OrElse val Is Nothing OrElse key.Length <> val.Length Then
            Return Nothing
        End If
        MkHash = New Hashtable
        For i = 0 To key.Length - 1
            MkHash.Add(key(i), val(i))
        Next
    End Function

    ''' <summary>
    ''' Lower-cases and drops spaces, commas and full stops, e.g. "J. Smith, Jr" becomes "jsmithjr".
    ''' </summary>
    Private Function MakeKey(ByVal e As String) As String
        Dim s As String = e.ToLower.Replace(" ", "")
        s = s.Replace(",", "")
        s = s.Replace(".", "")
        Return s
    End Function

    ''' <summary>
    ''' Builds the filename pattern from the template. Each field becomes a numbered group, and
    ''' separators are looked up by their lower-case combo text. Example: "Entrant name", "-",
    ''' "Image title" gives \s*(?&lt;1&gt;.+)\s*-\s*(?&lt;2&gt;.+)\s*\s*. Because the group numbers
    ''' are fixed per field kind, EIX to SIX find the same field whatever its position in the
    ''' template.
    ''' </summary>
    Private Function MakeRegex() As String
        ' OtherSeps holds the combo texts and RSeps their escaped regex forms at the same
        ' positions; "; or _" accepts either character, and "by" requires whitespace on both
        ' sides.
        Dim OtherSeps() As String = {"; or _", "+", "#", "%", "$", "!", "by", "-"}
        Dim RSeps() As String = {"[;_]", "\+", "#", "%", "\$", "!", "\sby\s", "-"}
        Dim SepHash As Hashtable = MkHash(OtherSeps, RSeps)
        Dim Comps() As String = {"entrant name", "image title", "class", "seq. number"}
        Dim Regs() As String = {"(?<1>", "(?<2>", "(?<3>", "(?<4>"}
        ' Names and titles take any characters, a class takes letters and digits only, and a
        ' sequence number digits only.
        Dim Rxes() As String = {".+", ".+", "[0-9a-zA-Z]+", "[0-9]+"}
        Dim CtoS As Hashtable = MkHash(Comps, Rxes)
        Dim CtoR As Hashtable = MkHash(Comps, Regs)
        Dim s() As String = ToStrings(cmbSep1.Text, cmbSep2.Text, cmbSep3.Text)
        Dim C() As String
        ' The checks in btnRun have already passed before this point, so C holds NF distinct
        ' fields with no gaps.
        Dim NF As Integer = CheckFields(C)
        Dim SB As New StringBuilder("\s*")	 'We know that fields etc. are OK.  
        Dim F As Integer
        Dim n As String
        For F = 0 To NF - 1
            n = C(F).ToLower

            ' A letter prefix is matched outside the group, so "CH201" yields a sequence number of
            ' 201.
            If n = "seq. number" Then 'There may be alphabetic characters before a seq. number
                SB.Append("[a-zA-Z]*")	 'e.g. It could be CH201 instead of 201
            End If
            SB.Append(CtoR(n))
            SB.Append(CtoS(n) & ")")
            If F <> NF - 1 Then	 'If there is another field to come
                SB.Append("\s*")
                n = s(F).ToLower
                SB.Append(SepHash(n))
                SB.Append("\s*")

            End If
        Next
        SB.Append("\s*")
        MakeRegex = SB.ToString
    End Function

    ''' <summary>
    ''' Returns whichever string has more upper-case letters, keeping s1 on a tie; "john smith"
    ''' against "John Smith" gives "John Smith".
    ''' </summary>
    Private Function MoreCaps(ByVal s1 As String, ByVal s2 As String) As String
        If UCCount(s1) >= UCCount(s2) Then
            Return s1
        Else
            Return s2
        End If
    End Function

    Private Function UCCount(ByVal s As String) As Integer
        Dim i As Integer = 0
        Dim c() As Char = s.ToCharArray
        Dim j As Integer
        For j = 0 To c.Length - 1
            If Char.IsUpper(c(j)) Then
                i += 1
            End If
        Next
        Return i
    End Function

    ''' <summary>
    ''' Collects every entrant and class name from matching, non-hidden files, merging case
    ''' variants. Classes need confirming only when there are more than two. Every run shows the
    ''' entrant dialog, whose choices fill EntrantMap for Pass2.
    ''' </summary>
    Private Function Pass1(ByVal DI As DirectoryInfo) As Boolean

        REString = MakeRegex()
        Dim RE As Regex = New Regex(REString, RegexOptions.IgnoreCase + RegexOptions.Compiled)

        ClearTables()

        Dim FI() As FileInfo = DI.GetFiles
        Dim CICompare As New CaseInsensitiveComparer
        For Each f As FileInfo In FI
            If (f.Attributes And FileAttributes.Hidden) <> FileAttributes.Hidden Then
                ' The last extension is removed first, then any further image extensions, so
                ' "Sunset.jpg.jpg" becomes "Sunset".
                Dim infile As String = StripExtensions(Path.GetFileNameWithoutExtension(f.Name))
                Dim M As Match = RE.Match(infile)
                If M.Success Then
                    If M.Groups(EIX).Success Then     'Entrant name may be present in filename

                        Dim Entrant As String = M.Groups(EIX).Value.Trim
                        ' Searching with the case-insensitive comparer finds an existing name that
                        ' differs only in case; a negative result's complement is where to insert
                        ' and keep the list sorted.
                        Dim Entrantix As Integer = Entrants.BinarySearch(Entrant, CICompare)
                        If Entrantix < 0 Then   'Unique item
                            Entrantix = Not (Entrantix)
                            Entrants.Insert(Entrantix, Entrant)
                        Else
                            'Existing item.  Ensure we store the string with the most capital letters
                            Dim S1 As String = CStr(Entrants(Entrantix))
                            ' Replacing at the same index keeps the order, because both spellings
                            ' compare equal without regard to case.
                            Entrants.RemoveAt(Entrantix)
                            Entrants.Insert(Entrantix, MoreCaps(S1, Entrant))
                        End If
                    End If
                    If M.Groups(CIX).Success Then 'Class may also be present in filename
                        Dim Klass As String = M.Groups(CIX).Value
                        Dim Klassix As Integer = Classes.BinarySearch(Klass, CICompare)
                        If Klassix < 0 Then
                            Klassix = Not (Klassix)
                            Classes.Insert(Klassix, Klass)
                        Else
                            Dim S1 As String = CStr(Classes(Klassix))
                            Classes.RemoveAt(Klassix)
                            Classes.Insert(Klassix, MoreCaps(S1, Klass))
                        End If
                    End If
                End If
            End If
        Next

        ' With two classes or fewer no dialog is shown, and each class maps to itself.
        If Classes.Count > 2 Then
            If Not GetMappings("Classes", Classes, ClassMap) Then
                Return False
            End If
        Else
            ClassMap.Clear()
            Dim S As String
            For Each S In Classes
                ClassMap.Add(S, S)
            Next
        End If

        If Not GetMappings("Entrants", Entrants, EntrantMap) Then
            Return False
        End If

        Return True
    End Function

    'Split the files into class folders and entrant folders.  Extract the numerical part into a suitable form
    '   for sorting.
    'ManualCnt increments if there's not enough information to determine where a file should go.
    'AllCnt counts the number of files that pass through the system.
    'Name duplicates are identified in Pass2 and a numerical suffix is appended to any duplicate filename.
    Private Sub Pass2(ByVal DI As DirectoryInfo, ByVal OutFolder As String, ByRef ManualCnt As Integer, ByRef AllCnt As Integer)
        ' The pattern is compiled again from REString, so it matches exactly as it did in Pass1.
        Dim RE As Regex = New Regex(REString, RegexOptions.IgnoreCase + RegexOptions.Compiled)

        ' One folder is created up front for each distinct mapped class name.
        Dim UniqueClasses As ArrayList = GetUnique(ClassMap)
        Dim M As Match
        Dim O As Object
        For Each O In UniqueClasses
            Directory.CreateDirectory(Path.Combine(OutFolder, CStr(O)))
        Next

        Dim AF As FileInfo
        Dim FI() As FileInfo = DI.GetFiles
        For Each AF In FI
            If (AF.Attributes And FileAttributes.Hidden) <> FileAttributes.Hidden Then
                ' Every file placed, matched or sent to the manual folder, is counted here.
                AllCnt += 1          ' *** This is the grand total
                Dim infile As String = StripExtensions(Path.GetFileNameWithoutExtension(AF.Name))
                Dim Ext As String = Path.GetExtension(AF.Name)
                Dim Klass As String = ""
                Dim Entrant As String
                Dim FileName As String

                M = RE.Match(infile)
                If M.Success Then
                    If M.Groups(EIX).Success Then     'Entrant name may be present in filename

                        Entrant = M.Groups(EIX).Value.Trim
                        ' ReMapCase turns the spelling in this filename into the stored form,
                        ' which is the key EntrantMap was built with; the mapped value is the
                        ' folder name the user accepted.
                        Entrant = ReMapCase(Entrants, Entrant)
                        Entrant = CStr(EntrantMap(Entrant))
                        If Entrant.Length = 0 Then GoTo Bad	 'Rejected entrant name
                    End If
                    If M.Groups(TIX).Success Then	'Image title
                        Dim Pre As String = ""
                        ' The sequence number and an underscore come before the title, e.g. group
                        ' 4 "12" and title "Dawn" give "12_Dawn".
                        If M.Groups(SIX).Success Then 'Seq. number
                            Pre = M.Groups(SIX).Value & "_"
                        End If
                        FileName = Pre & M.Groups(TIX).Value.Trim
                    End If
                    If M.Groups(CIX).Success Then 'Class may also be present in filename
                        Klass = M.Groups(CIX).Value
                        Klass = ReMapCase(Classes, Klass)
                        Klass = CStr(ClassMap(Klass))
                    End If
                    ' An empty class puts the entrant folder directly under the output folder;
                    ' otherwise the entrant folder is nested inside the class folder.
                    If IsNothing(Klass) OrElse Klass.Length = 0 Then
                    Else 'We know we have to create a class folder
                        Entrant = Klass & "\" & Entrant
                    End If

                Else
' Unmatched or rejected files go to a folder whose name begins with two spaces, keep their
' stripped name, and add to the manual count.
Bad:                Entrant = "  FIX THESE MANUALLY"
                    FileName = infile
                    ManualCnt += 1
                End If

                ' Path.Combine carries through a class\entrant path, and CreateDirectory makes
                ' every missing level.
                Entrant = Path.Combine(OutFolder, Entrant)	 'Extends through any class folders

                If Not Directory.Exists(Entrant) Then
                    Directory.CreateDirectory(Entrant)
                End If

                ' The first try has no suffix. If that name exists, " #2" is tried next, then "
                ' #3", and so on, with the suffix placed before the extension.
                Dim DupSuff As String = ""
                Dim i As Integer = 1
                Dim SearchFile As String
                Do
                    SearchFile = Path.Combine(Entrant, FileName) & DupSuff & Ext
                    i += 1
                    DupSuff = " #" & i
                Loop Until Not File.Exists(SearchFile)
                ' CopyTo does not overwrite, which is safe here because the loop ended on a name
                ' that did not exist.
                AF.CopyTo(SearchFile)
            End If
        Next
    End Sub

    'Taking the attitude that we expect AL to contain almost all the input files, the mapping of 
    '   varying cases to a standard case is likely to be efficient.
    Private Function ReMapCase(ByVal AL As ArrayList, ByVal Value As String) As String
        ' A case-insensitive binary search over a list sorted the same way returns the stored
        ' spelling, or an empty string when the name is not in the list.
        Dim CICC As New CaseInsensitiveComparer
        Dim I As Integer = AL.BinarySearch(Value, CICC)
        If I < 0 Then
            Return ""		 'Fix these manually
        Else
            Return CStr(AL(I))
        End If
    End Function


    'Set the fields on the screen to the values stored in the registry
    Private Sub SetFields()
        ' Any stored value of zero length leaves the control's existing text unchanged.
        With gLUC
            Dim F1, F2, F3, F4 As String
            F1 = .Item(Cache.Keys.Field, 1)
            F2 = .Item(Cache.Keys.Field, 2)
            F3 = .Item(Cache.Keys.Field, 3)
            F4 = .Item(Cache.Keys.Field, 4)

            Dim S1, S2, S3 As String
            S1 = .Item(Cache.Keys.Separator, 1)
            S2 = .Item(Cache.Keys.Separator, 2)
            S3 = .Item(Cache.Keys.Separator, 3)

            Dim InF, OutF, InLICF, OutLICF As String
            InF = .Item(Cache.Keys.InFolder)
            OutF = .Item(Cache.Keys.OutFolder)
            InLICF = .Item(Cache.Keys.InLICFolder)
            OutLICF = .Item(Cache.Keys.OutLICFolder)

            Dim RulesLIC As String
            RulesLIC = .Item(Cache.Keys.RulesLIC)

            If F1.Length <> 0 Then cmbField1.Text = F1
            If F2.Length <> 0 Then cmbField2.Text = F2
            If F3.Length <> 0 Then cmbField3.Text = F3
            If F4.Length <> 0 Then cmbField4.Text = F4
            If S1.Length <> 0 Then cmbSep1.Text = S1
            If S2.Length <> 0 Then cmbSep2.Text = S2
            If S3.Length <> 0 Then cmbSep3.Text = S3
            If InF.Length <> 0 Then txtInputFolder.Text = InF
            If OutF.Length <> 0 Then txtOutputFolder.Text = OutF
            If InLICF.Length <> 0 Then txtInputLIC.Text = InLICF
            If OutLICF.Length <> 0 Then txtOutputLIC.Text = OutLICF
            If RulesLIC.Length <> 0 Then cmbRulesLIC.Text = RulesLIC
        End With
    End Sub

    Private Function StripExtensions(ByVal e As String) As String
        Dim aStrip() As String = {".jpg", ".jpeg", ".tif", ".tiff"}
        Dim I As Integer
        Dim J As Integer
        Dim L As Integer
        Dim ds As String
        Dim Found As Boolean
        ' Each round trims trailing spaces and removes every known image extension found at the
        ' end, ignoring case, until a round removes nothing. For example, "Sea View.JPG .jpg"
        ' becomes "Sea View.JPG " and then "Sea View".
        Do
            Found = False
            e = e.TrimEnd
            ds = e.ToLower
            For I = 0 To aStrip.Length - 1
                If ds.EndsWith(aStrip(I)) Then
                    L = aStrip(I).Length
                    J = ds.Length - L
                    ' The lower-case copy and the original are cut at the same position, so the
                    ' original keeps its own capitals.
                    ds = ds.Remove(J, L)
                    e = e.Remove(J, L)
                    Found = True
                End If
            Next I
        Loop Until Not Found
        StripExtensions = e.Trim.Replace("  ", " ")
    End Function


    ''' <summary>
    ''' Lets a fixed set of control texts be passed inline as an array.
    ''' </summary>
    Private Function ToStrings(ByVal ParamArray s() As String) As String()
        Return s
    End Function


    ''' <summary>
    ''' The chosen folder must contain subfolders, either club folders or entrant folders; otherwise
    ''' the selection is cleared.
    ''' </summary>
    Private Sub btnInLIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInLIC.Click
        Dim Folder As String
        Dim DI As DirectoryInfo
        Dim DD() As DirectoryInfo

        With fbdInputFolder
            .Description = "Select the folder containing the folders to organise."
            If .ShowDialog() = DialogResult.OK Then Folder = .SelectedPath Else Folder = ""

            If Folder.Length = 0 Then
                'OK.  User selected Cancel
            Else
                txtInputLIC.Text = Folder
                DI = New DirectoryInfo(Folder)
                DD = DI.GetDirectories
                If DD.Length = 0 Then
                    MsgBox("This folder does not contain any sub-folders.", MsgBoxStyle.OKOnly, "Folder Has No Sub-Folders")
                    txtInputLIC.Text = ""
                    Exit Sub
                End If
            End If
        End With
    End Sub

    Private Sub btnOutLIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutLIC.Click
        Dim Folder As String

        With fbdOutputFolder
            .Description = "Select (or create) a folder for the reorganisation."
            If .ShowDialog() = DialogResult.OK Then Folder = .SelectedPath Else Folder = ""
            If Folder.Length = 0 Then
                'OK.  User selected cancel
            Else
                txtOutputLIC.Text = Folder
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs folder checks, loads and validates the rules, empties the output folder, then asks
    ''' whether the input is one club or several. Each club is processed into the output folder with
    ''' a shared log. The log is closed in Finally even if processing throws.
    ''' </summary>
    Private Sub btnRunLIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunLIC.Click

        If Not CheckFolders1() Then Exit Sub
        If Not CheckFolders2() Then Exit Sub

        Dim R As Rules
        Dim Rstr As String = cmbRulesLIC.Text
        R = OpenRules(Rstr)
        If R Is Nothing Then Exit Sub

        Dim OFolder As String = txtOutputLIC.Text
        ' The output folder is emptied again even when CheckFolders2 found it empty; a delete or
        ' create failure ends the run with a message.
        Try
            Directory.Delete(OFolder, True)
            Directory.CreateDirectory(OFolder)
        Catch ex As Exception
            MsgBox("There is a problem with the ouptput folder." & ControlChars.NewLine & ControlChars.NewLine _
                    & "It may be on a read-only device, or the path name may be too long.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Output Folder Problem")
            Exit Sub
        End Try

        Dim Depth As Integer
        Dim DI As DirectoryInfo
        ' Depth 2 means the input folder is itself a club folder; depth 3 means it contains club
        ' folders.
        If Not VerifyFolders(Depth, DI) Then Exit Sub

        Dim Log As StreamWriter
        ' The log file is written into the output folder beside the club folders.
        Log = CreateLog(OFolder, R)

        Try
            If Depth = 2 Then
                ProcessClub(R, DI, Log, OFolder)
            Else
                Dim D1() As DirectoryInfo
                D1 = DI.GetDirectories
                Dim d2 As DirectoryInfo
                For Each d2 In D1
                    ProcessClub(R, d2, Log, OFolder)
                Next
            End If
        Finally
            Log.Close()
        End Try


        MsgBox("Done.")
    End Sub

    Private Function CheckFolders1() As Boolean

        ' A missing folder clears only its own box, so the user re-selects just that folder.
        If txtInputLIC.Text.Length = 0 OrElse txtOutputLIC.Text.Length = 0 Then
            MsgBox("Please select an input folder and output folder.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Select Folders")
            Return False
        End If

        If Directory.Exists(txtInputLIC.Text) = False Then
            MsgBox("The input folder does not exist. Please select another one.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Select Input Folder")
            txtInputLIC.Text = ""
            Return False
        End If

        If Directory.Exists(txtOutputLIC.Text) = False Then
            MsgBox("The output folder does not exist." & ControlChars.NewLine & "Please create it or select another folder.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Select Output Folder")
            txtOutputLIC.Text = ""
            Return False
        End If

        Return True
    End Function

    Private Function CheckFolders2() As Boolean
        Dim OFolder As String = txtOutputLIC.Text
        Dim DIO As New DirectoryInfo(OFolder)
        Dim FIO() As FileInfo = DIO.GetFiles
        Dim DDO() As DirectoryInfo = DIO.GetDirectories
        ' The user's confirmation is needed before a non-empty folder is emptied; declining clears
        ' the output box and stops the run.
        If DDO.Length <> 0 OrElse FIO.Length <> 0 Then
            If MsgBox("The output folder is not empty." & ControlChars.NewLine & ControlChars.NewLine _
                    & "Are you sure you want the files and folders in it to be deleted?", MsgBoxStyle.Question + MsgBoxStyle.OKCancel, "Output Folder Is Not Empty") = MsgBoxResult.OK Then
                Directory.Delete(OFolder, True)
                Directory.CreateDirectory(OFolder)
            Else
                txtOutputLIC.Text = ""
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Decides depth from the first subfolder only. If Input\ClubA holds entrant folders, depth is
    ''' 3; if ClubA holds only files, depth is 2. The user must confirm the guess with OK.
    ''' </summary>
    Private Function VerifyFolders(ByRef Depth As Integer, ByRef DI As DirectoryInfo) As Boolean
        Dim IFolder As String = txtInputLIC.Text
        Dim DI2 As New DirectoryInfo(IFolder)
        Dim DD() As DirectoryInfo = DI2.GetDirectories
        DI = DI2
        Depth = 0
        If DD.Length = 0 Then
            MsgBox("The input folder does not contain any sub-folders to process.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Input Folder Has No Sub-Folders")
            Return False
        End If
        Dim DDD() As DirectoryInfo = DD(0).GetDirectories
        Dim S As String
        If DDD.Length = 0 Then
            S = "You appear to have selected a single club's folder for processing." & ControlChars.NewLine & ControlChars.NewLine _
                    & "If this is correct click 'OK', otherwise click 'Cancel' and select the relevant folder."
            Depth = 2
        Else
            S = "You appear to have selected a folder containing several club's entries." & ControlChars.NewLine & ControlChars.NewLine _
                    & "If this is correct click 'OK', otherwise click 'Cancel' and select the relevant folder."
            Depth = 3
        End If
        If MsgBox(S, MsgBoxStyle.Question + MsgBoxStyle.OKCancel, "Check Input Folder") = MsgBoxResult.Cancel Then Return False
        Return True
    End Function

    Private Function OpenRules(ByVal r As String) As Rules
        ' If the rules name is not found, the saved name is cleared and the combo is refilled, so
        ' the stale choice is not restored next time.
        Dim R1 As New Rules(r)
        If R1 Is Nothing OrElse Not R1.Exists Then
            MsgBox("The rules you have selected do not appear to exist." & ControlChars.NewLine & ControlChars.NewLine _
                    & "Please select from the drop-down list or create the rules in ElteNix.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Rules Not Found")
            gLUC(Cache.Keys.RulesLIC) = ""
            RefreshCompCombo("")
            Return Nothing
        End If

        With R1
            ' Rules whose second tie break is ExtraImage are refused before the filename format is
            ' checked.
            If .TieBreak2 = TieBreaks.ExtraImage Then
                MsgBox("'Extra Image' tie breaks are not supported in this version" & ControlChars.NewLine _
                        & "of ElteNix Organiser." & ControlChars.NewLine _
                        & ControlChars.NewLine _
                        & "Please contact:" & ControlChars.NewLine _
                        & ControlChars.NewLine _
                        & "   software@vendor.example" & ControlChars.NewLine _
                        & ControlChars.NewLine _
                        & "to see if there might be a solution.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, _
                        "Unsupported Feature")
                Return Nothing
            End If

            Dim Found As Boolean = False
            ' Each row lists the accepted File1, File3 and File5 values as one allowed filename
            ' form; "(none)" in the last column allows the two-part title and entrant form.
            Dim x(2, 2) As String
            x(0, 0) = "sequence number" : x(0, 1) = "image title" : x(0, 2) = "entrant name"
            x(1, 0) = "reference number" : x(1, 1) = "image title" : x(1, 2) = "entrant name"
            x(2, 0) = "image title" : x(2, 1) = "entrant name" : x(2, 2) = "(none)"
            Dim i As Integer
            For i = 0 To 2
                If .File1.ToLower.Equals(x(i, 0)) AndAlso .File3.ToLower.Equals(x(i, 1)) AndAlso .File5.ToLower.Equals(x(i, 2)) Then
                    Found = True
                    Exit For
                End If
            Next
            If Not Found Then
                MsgBox("Only the following filename formats are supported:" & ControlChars.NewLine _
                        & ControlChars.NewLine _
                        & "   Sequence + Title + Entrant name" & ControlChars.NewLine _
                        & "   Reference + Title + Entrant name" & ControlChars.NewLine _
                        & "   Title + Entrant name" & ControlChars.NewLine _
                        & "where '+' is a valid separator." & ControlChars.NewLine _
                        & ControlChars.NewLine _
                        & "Please change the rules to one of these forms and try again.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, _
                        "Unsupported Rules Filename Format")
                Return Nothing
            End If
        End With

        Return R1

    End Function

    Private Sub ProcessClub(ByVal R As Rules, ByVal DI As DirectoryInfo, ByVal Log As StreamWriter, ByVal OutFolder As String)
        ' In three-part forms File4 is the separator before the entrant name; in the two-part form
        ' File5 is "(none)" and File2 is used instead. Text2Sep turns the name into the character
        ' to search for.
        Dim MaxSep As String = R.File4
        If MaxSep.ToLower = "(none)" Then MaxSep = R.File2
        MaxSep = Text2Sep(MaxSep)

        Dim MaxPerson As Integer = R.MaxImagesPerPerson
        Dim MaxPerClubQual As String = R.ImagesPerClubQual
        Dim MaxPerClub As Integer = R.ImagesPerClub
        ' "Unlimited" is treated as a cap of 9999 so the same comparisons work.
        If MaxPerClubQual.ToLower.Equals("unlimited") Then MaxPerClub = 9999
        Dim ClubCount As Integer = 0

        Log.WriteLine(ControlChars.NewLine & "{0}", DI.Name)
        ' Writes a row of dashes as long as the club name, underlining it in the log.
        Dim t As String = "".PadRight(DI.Name.Length, "-"c)
        Log.WriteLine(t)

        Dim ClubFolder As String = Path.Combine(OutFolder, DI.Name)
        Directory.CreateDirectory(ClubFolder)

        Dim D1 As DirectoryInfo
        For Each D1 In DI.GetDirectories
            Log.WriteLine("   {0}", D1.ToString)
            Dim EntrantCount As Integer = 0

            ' GetAllowedFiles returns Nothing when no file qualifies, and an empty array keeps the
            ' loop and counts valid.
            Dim FI() As FileInfo = GetAllowedFiles(D1, R)
            If FI Is Nothing Then FI = New FileInfo() {}
            Dim NH As Integer
            Dim NN As Integer
            GetFileCount(D1, NN, NH)
            If NH <> 0 Then
                Log.WriteLine("      ({0} Hidden file(s) ignored)", NH)
            End If
            ' The difference between non-hidden files and allowed files is logged as the number of
            ' invalid files.
            If NN <> FI.Length Then
                Log.WriteLine("      ({0} Invalid file(s) ignored)", NN - FI.Length)
            End If

            Dim f1 As FileInfo
            For Each f1 In FI
                EntrantCount += 1
                ' EntrantCount rises for every file, while ClubCount rises only for files within
                ' the entrant limit, including club-limit rejections. Example: entrant limit 2,
                ' club limit 3, entrant A with three files and entrant B with two files. A1 and A2
                ' are accepted, A3 hits the entrant limit, B1 is accepted, B2 hits the club limit,
                ' and ClubCount ends at 4.
                If EntrantCount <= MaxPerson Then
                    If ClubCount < MaxPerClub Then
                        Log.WriteLine("      Accepted: {0}", f1.Name)
                        Dim FN As String
                        Dim TidyFN As String
                        ' FN is the output name with the entrant folder name appended; TidyFN
                        ' differs from the original name only when an extension or an earlier
                        ' entrant suffix was removed.
                        FN = MakeNewFileName(f1.Name, MaxSep, D1.Name, TidyFN)
                        If TidyFN <> f1.Name Then
                            Log.WriteLine("-       Title changed to: {0}", Path.GetFileNameWithoutExtension(TidyFN))
                        End If
                        File.Copy(f1.FullName, Path.Combine(ClubFolder, FN))
                    Else
                        Log.WriteLine("**    Rejected (Club limit): {0}", f1.Name)
                    End If
                    ClubCount += 1
                Else
                    Log.WriteLine("**    Rejected (Entrant limit): {0}", f1.Name)
                End If
            Next
            Log.WriteLine()
        Next

        ' "exactly" needs an exact count and "maximum" an upper bound. Any other qualifier, such
        ' as "unlimited", logs a line only when the count is within the cap. Continuing the
        ' earlier example, a count of 4 against "exactly 3" is logged as wrong.
        Select Case MaxPerClubQual.ToLower
            Case "exactly"
                If ClubCount = MaxPerClub Then
                    Log.WriteLine("   Correct no. of club entries found: {0}", ClubCount)
                Else
                    Log.WriteLine("** Wrong no. of club entries. Expected {0}; Found {1}", MaxPerClub, ClubCount)
                End If
            Case "maximum"
                If ClubCount <= MaxPerClub Then
                    Log.WriteLine("   Valid no. of club entries found: {0}", ClubCount)
                Else
                    Log.WriteLine("** Wrong no. of club entries. Expected up to {0}; Found {1}", MaxPerClub, ClubCount)
                End If
            Case Else
                If ClubCount <= MaxPerClub Then
                    Log.WriteLine("   Valid no. of club entries found: {0}", ClubCount)
                End If
        End Select
        Log.WriteLine("-----------------------------------------------------------------")
        Log.WriteLine()
    End Sub

    Private Sub CopyFI(ByVal fi() As FileInfo, ByRef fiout() As FileInfo, ByRef k As Integer)
        ' k is shared through ByRef across calls, so successive calls place each array after the
        ' previous one in fiout.
        If fi Is Nothing Then Return
        Dim i As Integer
        For i = 0 To fi.Length - 1
            fiout(k) = fi(i)
            k += 1		 'Relies on byref!
        Next
    End Sub

    Private Function CountF(ByVal fi() As FileInfo) As Integer
        If fi Is Nothing Then Return 0
        Return fi.Length
    End Function

    ''' <summary>
    ''' Creates "Organiser Log.txt" in the given folder and writes a header with the rules name and
    ''' limits; the caller closes the writer.
    ''' </summary>
    Private Function CreateLog(ByVal Folder As String, ByVal R As Rules) As StreamWriter
        Dim LogFileName As String = Path.Combine(Folder, "Organiser Log.txt")
        Dim Log As StreamWriter = New StreamWriter(LogFileName)
        Log.WriteLine("ElteNix Organiser {0} Log", gAssy.Version)
        Log.WriteLine("Rules:            {0}", R.Comp)
        Log.WriteLine("Max. per entrant: {0}", R.MaxImagesPerPerson)
        If R.ImagesPerClubQual.ToLower.Equals("unlimited") Then
            Log.WriteLine("Max. per club:    {0}", R.ImagesPerClubQual)
        Else
            Log.WriteLine("Max. per club:    {0} {1}", R.ImagesPerClub, R.ImagesPerClubQual)
        End If
        Log.WriteLine()
        Return Log
    End Function

    Public Sub FillCombo(ByVal o As ComboBox, ByVal ss() As String, ByVal Sel As String)
        o.Items.Clear()
        o.Items.AddRange(ss)
        Dim l As Integer = ss.Length
        ' GetRulesList returns a single empty name when no rules qualify, and the combo then shows
        ' a prompt instead of a rule.
        If l = 1 AndAlso ss(0).Length = 0 Then
            o.Text = "Create suitable rules then try again"
            Exit Sub
        End If
        ' With no saved name, a single rule is selected automatically. A saved name is matched
        ' without regard to case and shown in the list's own spelling; if it is not found, the
        ' combo shows the prompt.
        If Sel Is Nothing OrElse Sel.Length = 0 Then
            If l = 1 Then
                o.Text = ss(0)
            Else
                o.Text = "Select Rules"
            End If
        Else
            Dim s As String = Sel.ToLower
            Dim y As Integer
            For y = 0 To l - 1
                If ss(y).ToLower.Equals(s) Then
                    o.Text = ss(y)
                    Exit Sub
                End If
            Next y
            o.Text = "Select Rules"
        End If
    End Sub

    'fi is an array of files to filter, s1 and s2 are the file extensions to look for
    Private Function FilterFiles(ByRef fi() As FileInfo, ByVal s1 As String, Optional ByVal s2 As String = "") As FileInfo()
        If fi Is Nothing Then Return Nothing
        Dim l As Integer = fi.Length
        ' fo is declared with one more slot than fi, then cut to the j entries kept; when none are
        ' kept, ReDim to -1 leaves an empty array.
        Dim fo(l) As FileInfo
        Dim j As Integer = 0
        Dim f As FileInfo
        For Each f In fi
            If (f.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                'Hidden files are ignored, as the log says
            ElseIf s2.Length = 0 Then
                ' GetFiles with a three-letter extension pattern also returns longer extensions
                ' that begin with it. The exact lower-case comparison keeps only the wanted ones
                ' and also drops hidden files.
                If f.Extension.ToLower.Equals(s1) Then
                    fo(j) = f : j += 1
                End If
            Else
                If (f.Extension.ToLower.Equals(s1) OrElse f.Extension.ToLower.Equals(s2)) Then
                    fo(j) = f : j += 1
                End If
            End If
        Next
        ReDim Preserve fo(j - 1)
        Return fo
    End Function

    Private Function GetAllowedFiles(ByVal DI As DirectoryInfo, ByVal R As Rules) As FileInfo()
        'Here we filter the sub folder of files based on the rules
        Dim f1(), f2(), f3() As FileInfo
        ' Arrays for formats the rules do not allow stay Nothing, and FilterFiles and CountF treat
        ' them as no files.
        With R
            If .AllowJPEG Then
                f1 = DI.GetFiles("*.jpg")
                f2 = DI.GetFiles("*.jpeg")
            End If
            If .AllowTIFF Then
                ' The "*.tif" pattern also returns ".tiff" files, which is why the TIFF filter
                ' below accepts both extensions.
                f3 = DI.GetFiles("*.tif")
            End If
        End With

        f1 = FilterFiles(f1, ".jpg")
        f2 = FilterFiles(f2, ".jpeg")
        f3 = FilterFiles(f3, ".tif", ".tiff")

        Dim fTotal As Integer = CountF(f1) + CountF(f2) + CountF(f3)
        If fTotal = 0 Then Return Nothing			 'No allowed files
        ' Files are combined in the order JPG, then JPEG, then TIFF, and that order decides which
        ' files the limits in ProcessClub reject.
        Dim FI(fTotal - 1) As FileInfo

        Dim k As Integer = 0
        CopyFI(f1, FI, k)
        CopyFI(f2, FI, k)
        CopyFI(f3, FI, k)

        Return FI
    End Function

    ''' <summary>
    ''' Counts hidden and non-hidden files separately, so ProcessClub can log both kinds of ignored
    ''' files.
    ''' </summary>
    Private Sub GetFileCount(ByVal DI As DirectoryInfo, ByRef NN As Integer, ByRef NH As Integer)
        Dim FI() As FileInfo = DI.GetFiles
        NN = 0
        NH = 0
        Dim f As FileInfo
        For Each f In FI

            If (f.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                NH += 1
            Else
                NN += 1
            End If
        Next
    End Sub


    'Get a list of rules for completion.
    'Fol is the 'rules' folder.  
    'CompType is an array of competition types (CIx.. above) that for an acceptable return
    'Returns an array of rule names in order of ascending competition date order
    'The array will always have at least one element.  It will be ("") if we get
    'an error in the try-catch.  If there are no folders satisfying the criteria 
    'the array's one element is 0-length
    Public Structure CompAndDate
        Implements IComparable
        ''' <summary>
        ''' Holds a rules name and its competition date so GetRulesList can keep names sorted
        ''' through BinarySearch.
        ''' </summary>
        Public Property Comp() As String
            Get
                Return m_Comp
            End Get
            Set(ByVal Value As String)
                m_Comp = Value
            End Set
        End Property
        Public Property CompDate() As Date
            Get
                Return m_CompDate
            End Get
            Set(ByVal Value As Date)
                m_CompDate = Value
            End Set
        End Property

        Private m_Comp As String
        Private m_CompDate As Date

        ''' <summary>
        ''' The date comparison is negated so later competitions sort first; equal dates fall back
        ''' to comparing names. For example, a rule dated in March sorts before one dated in
        ''' January.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf (obj) IsNot frmMain.CompAndDate Then Throw New ArgumentException("Object is not a CompAndDate")
            Dim cd As CompAndDate = CType(obj, frmMain.CompAndDate)
            'Get the latest date first
            Dim i As Integer = -CompDate.CompareTo(cd.CompDate)
            If i = 0 Then i = Comp.CompareTo(cd.Comp)
            Return i
        End Function
    End Structure

    Public Function GetRulesList(ByVal fol As String, ByVal CompType() As CompTypes) As String()
        Dim RE() As String = {""}
        ' An absent type list, or one holding only UndefinedComp, returns the single empty name
        ' that FillCombo recognises.
        If CompType Is Nothing OrElse (CompType.Length = 1 AndAlso CompType(0) = CompTypes.UndefinedComp) Then
            Return RE
        End If

        Try
            Dim D1 As New DirectoryInfo(fol)
            Dim PID() As FileInfo
            ' Only files with the .wir extension are considered; each is opened as Rules by file
            ' name alone and kept if its CompType2 equals any requested type.
            PID = D1.GetFiles("*.wir")		 'Get the competition files only
            If PID.Length = 0 Then
                Return RE
            End If
            Dim AL As New ArrayList
            Dim C As frmMain.CompAndDate
            Dim F As FileInfo
            Dim R As Rules
            Dim ix As Integer

            Dim Ct As CompTypes
            For Each F In PID
                ' Resetting the structure each time keeps a previous file's values from carrying
                ' over.
                C = Nothing
                R = New Rules(F.Name)
                For Each Ct In CompType
                    If Ct = R.CompType2 Then
                        C.Comp = Path.GetFileNameWithoutExtension(F.Name)
                        C.CompDate = R.CompDate
                        ' BinarySearch uses CompAndDate.CompareTo, so each insertion keeps the
                        ' list ordered by date and then by name.
                        ix = AL.BinarySearch(C) : If ix < 0 Then ix = Not (ix) 'If the date is the same, the order of the output can be anything.
                        AL.Insert(ix, C)
                        Exit For
                    End If
                Next
                R = Nothing
            Next
            Dim SS(AL.Count - 1) As String
            Dim x As Integer = 0

            For Each C In AL
                SS(x) = C.Comp : x += 1
            Next

            Return SS

        Catch ex As Exception	'Being paranoid
            MsgBox("modFile:GetRulesList: Unexpected Error")
            Return RE
        End Try


    End Function

    'Given a name like Title.jpg we make a new file name by tidying the extension and 
    'adding the sep* Author before it.
    'Return TidyFN which just has the tidied extension.
    Private Function MakeNewFileName(ByVal OldFN As String, ByVal Sep As String, ByVal Author As String, ByRef TidyFN As String) As String
        Dim ext As String = Path.GetExtension(OldFN)
        Dim title As String = Path.GetFileNameWithoutExtension(OldFN)
        Dim aStrip() As String = {".jpg", ".jpeg", ".tif", ".tiff"}
        Dim i As Integer
        Dim j As Integer
        Dim Found As Boolean
        Found = False
        ' Strips trailing image extensions from the title in at most two passes, beyond the
        ' extension already split off. For example, "Dawn.jpg.jpg" gives the title "Dawn" with ext
        ' ".jpg".
        For j = 0 To 1
            Found = False
            For i = 0 To aStrip.Length - 1
                If title.ToLower.EndsWith(aStrip(i)) Then
                    title = title.Substring(0, title.Length - aStrip(i).Length)
                    Found = True
                End If
            Next i
            If Not Found Then
                Exit For
            End If
        Next j

        ' The title is cut at the first separator, dropping any entrant name already present;
        ' "Dawn;Jane Doe" becomes "Dawn".
        i = title.IndexOf(Sep)
        If i <> -1 Then
            title = title.Substring(0, i)
        End If

        ' For a semicolon, the title is also cut at an underscore, and underscore becomes the
        ' separator written. With the folder name as Author, "Dawn;Jane Doe.jpg" becomes
        ' "Dawn_Author.jpg" and TidyFN "Dawn.jpg".
        If Sep = ";" Then
            Sep = "_"
            i = title.IndexOf(Sep)
            If i <> -1 Then
                title = title.Substring(0, i)
            End If
        End If

        TidyFN = title & ext
        Return title & Sep & Author & ext
    End Function

    ''' <summary>
    ''' Lists rules of both interclub kinds from the rules folder and reselects the last saved
    ''' choice when it is still present.
    ''' </summary>
    Private Sub RefreshCompCombo(Optional ByVal LastUsed As String = "")
        Dim SS() As String
        Dim Kinds() As CompTypes = {CompTypes.LargeInterclub, CompTypes.InterclubComp}
        SS = GetRulesList(RulesSettingsFolder, Kinds)
        Dim rn As String = gLUC(Cache.Keys.RulesLIC)
        FillCombo(cmbRulesLIC, SS, rn)
    End Sub

    Private Function Text2Sep(ByVal Text As String) As String
        ' Maps the rules' separator name to the text searched for in titles. "semicolon" and
        ' "semicolon+space" both give ";", and any other name gives the Case Else string.
        Select Case Text.ToLower
            Case "by"
                Return " by "
            Case "semicolon"
                Return ";"
            Case "semicolon+space"
                Return ";"
            Case "underscore"
                Return "_"
            Case Else
                Return "Z<&>$"
        End Select
    End Function

    Private Sub btnBrowseCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseCode.Click
        Dim FName As String

        With ofdInputFile
            .Title = "Select the Club/Category Code file"
            .Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            ' A cancelled dialog gives an empty name and leaves the box unchanged.
            If .ShowDialog() = DialogResult.OK Then FName = .FileName Else FName = ""
            If FName.Length = 0 Then
                'OK.  User selected Cancel
            Else
                txtCodeFile.Text = FName
            End If
        End With
    End Sub

    Private Sub btnEntryForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEntryForm.Click
        Dim FName As String

        With ofdInputFile
            .Title = "Select the Club's Entry Form file"
            .Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            If .ShowDialog() = DialogResult.OK Then FName = .FileName Else FName = ""
            If FName.Length = 0 Then
                'OK.  User selected Cancel
            Else
                txtEntryForm.Text = FName
            End If
        End With
    End Sub


    Private Sub btnInputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputFolder.Click
        Dim Folder As String

        With fbdInputFolder
            .Description = "Select the folder containing the club's images."
            If .ShowDialog() = DialogResult.OK Then Folder = .SelectedPath Else Folder = ""

            If Folder.Length = 0 Then
                'OK.  User selected Cancel
            Else
                txtLCPUInputFol.Text = Folder
            End If
        End With
    End Sub

    ''' <summary>
    ''' Yes empties the chosen folder, No keeps its contents, and Cancel clears the box; cancelling
    ''' the folder dialog also clears the box.
    ''' </summary>
    Private Sub btnOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputFolder.Click
        Dim Folder As String
        Dim DI As DirectoryInfo
        Dim DD() As DirectoryInfo
        Dim FI() As FileInfo

        With fbdOutputFolder
            .Description = "Select a folder to hold the competition(s)"
            If .ShowDialog() = DialogResult.OK Then Folder = .SelectedPath Else Folder = ""

            If Folder.Length = 0 Then
                txtLCPUFolder.Text = ""
            Else
                txtLCPUFolder.Text = Folder
                DI = New DirectoryInfo(Folder)
                FI = DI.GetFiles
                DD = DI.GetDirectories
                If DD.Length <> 0 OrElse FI.Length <> 0 Then
                    Select Case MsgBox("Folder '" & Path.GetFileName(txtLCPUFolder.Text) & "' is not empty." & ControlChars.NewLine & ControlChars.NewLine _
                        & "Do you want the files and folders in it to be deleted?", MsgBoxStyle.YesNoCancel, "Delete Files and Folders?")
                        Case MsgBoxResult.Yes
                            Directory.Delete(Folder, True)
                            Directory.CreateDirectory(Folder)
                        Case MsgBoxResult.Cancel
                            txtLCPUFolder.Text = ""
                    End Select
                End If
            End If
        End With

    End Sub

    Private Sub btnLCPURun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLCPURun.Click
        ' Clears the previous run's messages when the error log form already exists.
        If Not puErrorLog Is Nothing Then puErrorLog.Clear()
        If txtLCPUFolder.Text.Length = 0 Then
            MsgBox("An output folder is needed.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Folder Missing")
            Exit Sub
        End If

        If Directory.Exists(txtLCPUFolder.Text) = False Then
            MsgBox("Folder '" & txtLCPUFolder.Text & "' does not exist.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Folder Not Found")
            Exit Sub
        End If

        Dim DI As New DirectoryInfo(txtLCPUFolder.Text)

        ' Codes, entry form and image files are loaded in this order, and any failure stops the
        ' run before copying begins; DoProcessing needs all three.
        If Not LoadCodes() Then
            Exit Sub
        End If

        If Not LoadForm() Then
            Exit Sub
        End If

        If Not LoadFiles() Then
            Exit Sub
        End If

        DoProcessing()

        ' This report always creates the error log form if needed, so SaveErrorLog always has
        ' something to write after a completed run.
        ReportError("Completed.", FileCount & " images in " & CatCount & " categories processed")
        SaveErrorLog()
        MsgBox("Done.", MsgBoxStyle.OKOnly, "Complete")
    End Sub

    Private Sub chkEntryForm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCompCodes.CheckedChanged, chkClubCodes.CheckedChanged, chkEntryForm.CheckedChanged, chkFileList.CheckedChanged
        ' The sender chooses the list, and ShowList opens or closes its pop-up according to the
        ' checkbox state.
        Dim Li As ListIndex
        If sender Is chkCompCodes Then
            Li = ListIndex.Categories
        ElseIf sender Is chkClubCodes Then
            Li = ListIndex.Clubs
        ElseIf sender Is chkEntryForm Then
            Li = ListIndex.Entries
        ElseIf sender Is chkFileList Then
            Li = ListIndex.Files
        End If

        ShowList(Li)
    End Sub

    ''' <summary>
    ''' Clearing the shared reference makes ShowList create a new entry form pop-up the next time it
    ''' is needed.
    ''' </summary>
    Public Shared Sub MarkClosed()
        puEntryForm = Nothing
    End Sub

    Private Sub DoProcessing()
        ' The club is taken from the first entry-form row, so at least one entry must have been
        ' read.
        ThisClubCode = CType(Entries(0), Entry).ClubCode
        ThisClub = CType(ClubCodes(ThisClubCode), String)
        Dim FI As FileDetails
        Dim H As New Hashtable
        ' H maps each EntryCode to its index in ImageFiles so an entry's Ref finds its file
        ' directly; LoadFiles keeps entry numbers unique, and so the codes too.
        Dim i As Integer = 0
        For Each FI In ImageFiles
            H.Add(FI.EntryCode, i)
            i += 1
        Next

        FileCount = 0
        CatCount = 0
        Dim RootFolder As String = txtLCPUInputFol.Text
        Dim Key As String

        Dim DI As DirectoryInfo
        ' Hashtable keys are the Double values read from Excel; Key receives them as strings, so
        ' the lookup converts back with CDbl.
        For Each Key In CategoryCodes.Keys
            CatCount += 1
            ' Creates one folder per category, named for example "(ABC) Town Club # Open" from
            ' club code, club name and category text.
            DI = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(txtLCPUFolder.Text, String.Format("({0}) {1} # {2}", ThisClubCode, ThisClub, CType(CategoryCodes(CDbl(Key)), String).Trim)))
            Dim Entry As Entry
            For Each Entry In Entries
                ' Comparing the Integer Comp with the string Key converts between the two, so comp
                ' 2 matches key "2".
                If Entry.Comp = Key Then
                    Dim IX As Object = H(Entry.Ref)
                    If IX IsNot Nothing Then
                        Dim IndexNum As Integer = CType(IX, Integer)
                        Dim File As FileDetails = CType(ImageFiles(IndexNum), FileDetails)
                        File.PF = PFlag.OK
                        ImageFiles(IndexNum) = File
                        Dim Filepath As String
                        Try
                            ' Output names take the form "EntryCode Title_Forename Surname" plus
                            ' the original extension, and an existing file of that name is
                            ' overwritten.
                            Filepath = System.IO.Path.Combine(DI.FullName, String.Format("{0} {1}_{2} {3}", File.EntryCode, Entry.Title, Entry.Forename, Entry.Surname) & System.IO.Path.GetExtension(File.Filename))
                            System.IO.File.Copy(File.Filename, Filepath, True)
                            FileCount += 1
                        Catch ex As Exception
                            ReportError("Copy fail", "Error copying '" & System.IO.Path.GetFileName(File.Filename) & "'")
                        End Try
                    Else
                        ' An entry row with no image carrying its reference is reported, but the
                        ' remaining rows are still processed.
                        ReportError("Missing image", "Image for reference '" & Entry.Ref & "' is missing")
                    End If
                End If
            Next
        Next
        Dim Img As FileDetails
        ' Images never matched to an entry row are still None and are reported as lacking details.
        For Each Img In ImageFiles
            If Img.PF = PFlag.None Then
                ReportError("Missing details", "File '" & System.IO.Path.GetFileName(Img.Filename) & "' has no entry details")
            End If
        Next

    End Sub

    Private Function LoadCodes() As Boolean
        If txtCodeFile.Text.Length = 0 Then
            MsgBox("A club/competition code spreadsheet is needed.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Filename Missing")
            Return False
        End If

        If System.IO.File.Exists(txtCodeFile.Text) = False Then
            MsgBox("File '" & txtCodeFile.Text & "' does not exist.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "File Not Found")
            Return False
        End If

        With Me
            Dim FileName As String = txtCodeFile.Text
            Dim SaveCursor As Cursor = .Cursor

            .Cursor = Cursors.WaitCursor

            If App Is Nothing Then
                App = New Excel.Application
                App.Visible = False
            End If
            ' Sheet 1 supplies club codes and sheet 2 category codes; the book is closed without
            ' saving, so DeleteEmptyRows never changes the file on disk.
            Dim Book As Excel.Workbook = App.Workbooks.Open(FileName)
            Dim Sheets As Excel.Sheets = Book.Sheets
            MakeXLList(CType(Sheets.Item(1), Excel.Worksheet), ClubCodes)
            MakeXLList(CType(Sheets.Item(2), Excel.Worksheet), CategoryCodes)
            Book.Close(False)
            ShowList(ListIndex.Categories)
            ShowList(ListIndex.Clubs)
            .Cursor = SaveCursor
        End With
        Return True
    End Function

    Private Function LoadFiles() As Boolean
        If txtLCPUInputFol.Text.Length = 0 Then
            MsgBox("A folder of images is needed.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Folder Name Missing")
            Return False
        End If

        If System.IO.Directory.Exists(txtLCPUInputFol.Text) = False Then
            MsgBox("Folder '" & txtLCPUInputFol.Text & "' does not exist.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Folder Not Found")
            Return False
        End If

        Dim DirInfo As DirectoryInfo
        Dim FileInfoA() As FileInfo
        Dim DirInfoA() As DirectoryInfo
        Dim i As Integer
        Dim j As Integer
        Dim sf As String

        sf = txtLCPUInputFol.Text
        DirInfo = New DirectoryInfo(sf)
        FileInfoA = DirInfo.GetFiles
        DirInfoA = DirInfo.GetDirectories
        If FileInfoA.Length = 0 Then
            MsgBox("This folder does not contain any files.", MsgBoxStyle.OKOnly, "Folder Is Empty")
            txtLCPUInputFol.Text = ""
            Return False
        End If
        If DirInfoA.Length <> 0 Then
            ReportError("Subfolders ignored", "Image folder contains subfolder(s)")
        End If

        Dim S As String
        Dim RefHash As New Hashtable '  RefNumber -> Index
        Dim IDPlus As New ArrayList
        Dim FI1 As FileInfo
        Dim FD1 As FileDetails
        Dim Ndx As Integer = 0  ' For indexing into the ArrayList IDPlus
        Dim RefNum As Integer '    Three digit(!!) reference number
        Dim sb As StringBuilder

        For Each FI1 In FileInfoA
            FD1 = Nothing
            FD1.Filename = FI1.FullName
            S = Path.GetFileNameWithoutExtension(FD1.Filename).Trim

            ' Example: "ABC215 Dawn" gives club "ABC", competition "2" and digits starting at
            ' index 4, so reference 15 and EntryCode "ABC215".
            FD1.ClubCode = S.Substring(0, 3).ToUpper      'Necessary not sufficient
            FD1.CompCode = S.Substring(3, 1)

            sb = New StringBuilder(S)

            ' Stops at the first non-digit from index 4; if none is found, i ends at the string
            ' length. i still at 4 means there are no digits.
            For i = 4 To sb.Length - 1
                If Not IsNumeric(sb(i)) Then Exit For
            Next i

            If i = 4 Then
                ReportError("Bad reference", "Image filename '" & Path.GetFileName(S) & "' is incorrectly formatted")
            Else
                RefNum = CInt(S.Substring(4, i - 4))

                ' References are keyed by number alone, so the same number under different
                ' competition codes counts as a duplicate, and only the first file is kept.
                If RefHash.ContainsKey(RefNum) Then
                    ReportError("Duplicate number", "Imge filename '" & Path.GetFileName(S) & "' has a duplicate entry number")
                Else
                    RefHash.Add(RefNum, Ndx)
                    FD1.EntryNumber = CStr(RefNum)
                    FD1.EntryCode = FD1.ClubCode & FD1.CompCode & FD1.EntryNumber

                    IDPlus.Add(FD1)
                    Ndx += 1
                End If
            End If
        Next

        ' Sorting the Integer keys puts ImageFiles in numeric reference order, so 9 comes before
        ' 10.
        Dim Al As New ArrayList(RefHash.Keys) 'So the refnumbers can be ordered
        Al.Sort()

        ImageFiles.Clear()
        For Each j In Al
            ImageFiles.Add(CType(IDPlus(CType(RefHash(j), Integer)), FileDetails))
        Next j

        ShowList(ListIndex.Files)
        Return True
    End Function

    Private Function LoadForm() As Boolean
        If txtEntryForm.Text.Length = 0 Then
            MsgBox("An Entry Form spreadsheet is needed.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Filename Missing")
            Return False
        End If

        If System.IO.File.Exists(txtEntryForm.Text) = False Then
            MsgBox("File '" & txtEntryForm.Text & "' does not exist.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "File Not Found")
            Return False
        End If

        If txtSheet.Text.Length = 0 Then
            MsgBox("The sheet for digital entries is missing.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Missing Parameter")
            Return False
        End If

        ' Sheet number and start row must both be numeric and at least 1, because they are used as
        ' 1-based Excel indices.
        If Not IsNumeric(txtSheet.Text) OrElse CInt(txtSheet.Text) < 1 Then
            MsgBox("The sheet for digital entries must be numeric and more than 0.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Missing Parameter")
            Return False

        End If
        Sheet = CInt(txtSheet.Text)

        If txtStartRow.Text.Length = 0 Then
            MsgBox("The start row for entries is missing.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Missing Parameter")
            Return False
        End If
        If Not IsNumeric(txtStartRow.Text) OrElse CInt(txtStartRow.Text) < 1 Then
            MsgBox("The start row for entries must be numeric and more than 0.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Missing Parameter")
            Return False

        End If
        StartRow = CInt(txtStartRow.Text)

        With Me
            Dim FileName As String = txtEntryForm.Text
            Dim SaveCursor As Cursor = .Cursor

            .Cursor = Cursors.WaitCursor

            If App Is Nothing Then
                App = New Excel.Application
                App.Visible = False
            End If
            Dim Book As Excel.Workbook = App.Workbooks.Open(FileName)
            Dim Sheets As Excel.Sheets = Book.Sheets
            Dim Sheet As Excel.Worksheet

            ' Me.Sheet is the requested number, while the local Sheet holds the worksheet; a
            ' number beyond the workbook's sheet count stops with a message and restores the
            ' cursor.
            If Sheets.Count < Me.Sheet Then
                MsgBox("The sheet specified for digital entries does not exist.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Missing Sheet")
                .Cursor = SaveCursor : Return False
            End If

            Sheet = CType(Sheets.Item(Me.Sheet), Excel.Worksheet)
            EntryForm = Sheet.UsedRange.Value
            EntryRows = EntryForm.getlength(0)
            EntryCols = EntryForm.getlength(1)

            Dim I As Integer = StartRow
            Dim E1 As Entry
            Dim S As String
            Entries.Clear()
            ' Reads rows from StartRow until column A is blank or the used range ends. Columns A
            ' to F hold club code, competition, item, title, forename and surname.
            Do While I <= EntryRows
                S = EntryForm(I, 1)
                If S Is Nothing OrElse CStr(S).Trim.Length = 0 Then Exit Do
                E1.ClubCode = S
                E1.Comp = CInt(EntryForm(I, 2))
                E1.Item = CInt(EntryForm(I, 3))
                E1.Ref = String.Format("{0}{1}{2}", E1.ClubCode, E1.Comp, E1.Item)
                E1.Title = EntryForm(I, 4)
                E1.Forename = EntryForm(I, 5)
                E1.Surname = EntryForm(I, 6)
                Entries.Add(E1)
                I += 1
            Loop
            Book.Close(False)
            ShowList(ListIndex.Entries)
            .Cursor = SaveCursor
        End With
        Return True
    End Function

    Private Sub DeleteEmptyRows(ByVal S As Excel.Worksheet, ByVal App As Excel.Application)
        ' The last used row is the row count plus the first used row minus one; a range starting
        ' at row 3 with 10 rows ends at row 12.
        Dim LastRow As Integer = S.UsedRange.Rows.Count + S.UsedRange.Rows(1, Missing.Value).row - 1

        Dim iCtr As Integer
        ' Rows are deleted from the bottom up, so removing a row never shifts a row still to be
        ' checked.
        For iCtr = LastRow To 1 Step -1
            ' Check to see if the row contains any data.
            If App.WorksheetFunction.CountA(S.Rows(iCtr, Missing.Value)) = 0.0# Then
                S.Rows(iCtr, Missing.Value).delete()
            End If
        Next
    End Sub

    Private Sub MakeXLList(ByVal Sheet As Excel.Worksheet, ByVal HT As Hashtable)
        ' Blank rows are removed first so the read stops at real data. A late-bound istext check
        ' on A1 skips it as a header when it is text.
        HT.Clear()
        DeleteEmptyRows(Sheet, App)
        Dim i As Integer = 1
        Dim C As Object = Sheet.UsedRange.Value
        Dim r As Integer, key As Object, Val As String, rs As Integer
        rs = C.getlength(0)
        If CType(CType(App, Object).istext(Sheet.Range("A1")), Boolean) Then i = 2

        For r = i To rs
            ' Column A becomes the key and column B the value; a repeated key makes Hashtable.Add
            ' throw.
            key = C(r, 1) : Val = C(r, 2)
            HT.Add(key, Val)
        Next
    End Sub

    Private Sub ReportError(ByVal Report As String, ByVal Details As String)
        ' The error log form is created and shown on the first report, then reused for later
        ' reports.
        If puErrorLog Is Nothing Then
            puErrorLog = New frmErrorLog()
            puErrorLog.Show()
        End If
        puErrorLog.Add(Report, Details)
    End Sub

    Private Sub SaveErrorLog()
        If puErrorLog Is Nothing Then Exit Sub
        ' Saves the report as "<club name> Log.txt" in the output folder; nothing is written if no
        ' report was ever made.
        Dim RptPath As String = Path.Combine(txtLCPUFolder.Text, ThisClub & " Log.txt")
        Dim SW As New StreamWriter(RptPath)
        SW.Write(puErrorLog.GetReport)
        SW.Close()
    End Sub

    Private Sub ShowList(ByVal LI As ListIndex)
        Select Case LI

            Case ListIndex.Categories
                ' Shows a list only when its checkbox is ticked and it has data. An open pop-up is
                ' cleared and refilled, while an unticked box or empty data closes it and drops
                ' the reference.
                If chkCompCodes.Checked AndAlso CategoryCodes.Count <> 0 Then
                    If puCategoryCodes Is Nothing Then
                        puCategoryCodes = New frmCategoryList
                        puCategoryCodes.Initialise(Me)
                    Else
                        puCategoryCodes.lv.Items.Clear()
                    End If
                    ' Category keys are sorted as numbers and shown with their names.
                    Dim AL As New ArrayList(CategoryCodes.Keys)
                    AL.Sort()
                    Dim Num As Double
                    Dim lvi As ListViewItem
                    For Each Num In AL
                        lvi = puCategoryCodes.lv.Items.Add(CStr(Num))
                        lvi.SubItems.Add(CategoryCodes(Num))
                    Next
                    puCategoryCodes.Show()
                Else
                    If Not puCategoryCodes Is Nothing Then
                        puCategoryCodes.Close()
                        puCategoryCodes = Nothing
                    End If
                End If

            Case ListIndex.Clubs
                If chkClubCodes.Checked AndAlso ClubCodes.Count <> 0 Then
                    If puClubCodes Is Nothing Then
                        puClubCodes = New frmClubList
                        puClubCodes.Initialise(Me)
                    Else
                        puClubCodes.lv.Items.Clear()
                    End If
                    Dim AL As New ArrayList(ClubCodes.Keys)
                    AL.Sort()
                    Dim Num As String
                    Dim lvi As ListViewItem
                    For Each Num In AL
                        lvi = puClubCodes.lv.Items.Add(Num)
                        lvi.SubItems.Add(ClubCodes(Num))
                    Next
                    puClubCodes.Show()
                Else
                    If Not puClubCodes Is Nothing Then
                        puClubCodes.Close()
                        puClubCodes = Nothing
                    End If
                End If

            Case ListIndex.Entries
                If chkEntryForm.Checked AndAlso Entries.Count <> 0 Then
                    If puEntryForm Is Nothing Then
                        puEntryForm = New frmEntryForm
                        puEntryForm.Initialise(Me)
                    Else
                        puEntryForm.lv.Items.Clear()
                    End If
                    Dim EE As Entry
                    Dim lvi As ListViewItem
                    For Each EE In Entries
                        lvi = puEntryForm.lv.Items.Add(EE.Ref)
                        lvi.SubItems.Add(EE.Title)
                        lvi.SubItems.Add(EE.Forename)
                        lvi.SubItems.Add(EE.Surname)
                    Next
                    puEntryForm.Show()
                Else
                    If Not puEntryForm Is Nothing Then
                        puEntryForm.Close()
                        puEntryForm = Nothing
                    End If
                End If

            Case ListIndex.Files
                If chkFileList.Checked AndAlso ImageFiles.Count <> 0 Then
                    ' The file list pop-up is shown only when first created; later refreshes clear
                    ' and refill it in place.
                    If puFileList Is Nothing Then
                        puFileList = New frmFileList
                        puFileList.Initialise(Me)
                        puFileList.Show()
                    Else
                        puFileList.Clear()
                    End If
                    Dim FD As FileDetails
                    For Each FD In ImageFiles
                        puFileList.Add(FD.EntryCode, FD.ClubCode, FD.CompCode, CInt(FD.EntryNumber), IO.Path.GetFileName(FD.Filename))
                    Next
                Else
                    If Not puFileList Is Nothing Then
                        puFileList.Close()
                        puFileList = Nothing
                    End If
                End If
        End Select
    End Sub

End Class
