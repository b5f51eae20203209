Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions

Public Class Rules

#Region "consts"
    'values in Lists shared with all
    Public Const Borders As String = "Black|Dark Grey|Mid Grey"
    Public Const ColourSpaces As String = "sRGB|Adobe RGB (1998)"
    Public Const CompTypes As String = "Club competition|Inter-club competition|Large inter-club competition|All-comers competition|Portfolio competition"
    Public Const FoldersIC As String = "Club name"
    Public Const FoldersP As String = "Portfolio name; Entrant name"
    Public Const FoldersC As String = "Entrant name and distinctions|Entrant surname, forenames and distinctions|Entrant name"
    ''' <summary>
    ''' The first-position lists have no "(None)" because the first component cannot be empty.
    ''' </summary>
    Public Const FileComps1 As String = "Sequence number|Image title|Entrant name|Club name"
    Public Const FileComps As String = "Sequence number|Image title|Entrant name|Club name|(None)"
    Public Const FileComps1LIC As String = "Reference number|Image title|Entrant name"
    Public Const FileCompsLIC As String = "Image title|Entrant name|(None)"
    Public Const FileSeps As String = "space|semicolon|semicolon+space|underscore|by|(None)"
    Public Const Randoms As String = "Once|Every Round|(None)"
    Public Const XValues As String = "768|800|900|1000|1024|1050|1080|1152|1200|1280|1366|1400|1680|1920"
    Public Const YValues As String = "600|768|800|900|960|1000|1024|1050|1080|1200"
    Public Const JudgeValues As String = "2|3|4|5"
    Public Const MarkSchemes As String = "Marks|Triple Judge|Places|Multi-Judge"
    Public Const TieBreaks As String = "Plus mark|Discard from end|Discard from lowest|(none)"
    Public Const TieBreaksExtra As String = "Plus mark|Extra Image|Discard from end|Discard from lowest|(none)"
    Private Const MaxImagesPerClub As Integer = 1000

    ''' <summary>
    ''' On load, this is the closing date when the file has no ClosingDate.
    ''' </summary>
    Public Const Epoch As Date = #1/1/2006#
#End Region

#Region "Data store"
    Private m_Exists As Boolean
    Private m_Comp As String
    Private m_CompType As String
    Private m_CompDate As Date
    Private m_ClosingDate As Date
    Private m_Filename As String
    Private m_Images As Integer
    Private m_ImagesQual As String           ' "Exactly" or "Unlimited"
    Private m_MaxImagesPerPerson As Integer
    Private m_MaxX As Integer
    Private m_MaxY As Integer
    Private m_Border As String
    Private m_ColourSpace As String
    Private m_RejectWrongFormat As Boolean
    Private m_AllowJPEG As Boolean
    Private m_AllowTIFF As Boolean
    Private m_Folder As String
    Private m_File1 As String
    Private m_File2 As String
    Private m_File3 As String
    Private m_File4 As String
    Private m_File5 As String
    Private m_File6 As String
    Private m_File7 As String
    Private m_EntrantID As Boolean
    Private m_Random As String
    Private m_MarkScheme As String
    Private m_JudgeCount As Integer = 3
    Private m_MaxMark As Integer
    Private m_MinMark As Integer
    Private m_AllowHalfMarks As Boolean
    Private m_TieBreak As String
    Private m_AutoCerts As Boolean
    Private m_AutoCertMark As Integer
    Private m_AutoCertExtra As ImageExtraMarks
    Private m_ShowAwards As Boolean
    Private m_ShowRanked As Boolean
    Private m_ShowRankedDetails As Boolean
    Private m_ShowRankedFrom As String
    Private m_ShowRounds As Boolean
    Private m_ShowStats As Boolean
    Private m_SortBySurname As Boolean

    ''' <summary>
    ''' This is read from frmMain when each Rules object is created, and bare file names are
    ''' resolved against it.
    ''' </summary>
    Private m_RulesPath As String = frmMain.RulesSettingsFolder
#End Region

#Region "File name arrangements"
    Const clcNONE As String = "(none)"
    Const clcSEQ As String = "sequence number"
    Const clcREF As String = "reference number"
    Const clcTITLE As String = "image title"
    Const clcENTRANT As String = "entrant name"
    Const clcCLUB As String = "club name"

    Private clcSPACE As String = "space"
    Private clcSEMI As String = "semicolon"
    Private clcSEMISPACE As String = "semicolon+space"
    Private clcUNDER As String = "underscore"
    Private clcBY As String = "by"
#End Region

#Region "Initialisation routines"
    '=====================================================================
    ' New - start Rules object based on default values
    Public Sub New()
        SetDefaultValues()
    End Sub

    '=====================================================================
    ' SetDefaultValues - Just that
    Private Sub SetDefaultValues()

        m_Exists = False

        m_Comp = "<Enter the competition name here>"
        m_CompType = "Club competition"
        m_CompDate = Today
        m_ClosingDate = Today

        m_MaxX = 768
        m_MaxY = 768
        m_Border = "Black"
        m_ColourSpace = "sRGB"
        m_RejectWrongFormat = False
        m_AllowJPEG = True
        m_AllowTIFF = False

        m_Folder = "Entrant name and distinctions"
        m_File1 = "Sequence Number"
        ' "space" is valid here only because File1 is a sequence number.
        m_File2 = clcSPACE
        m_File3 = "Image title"
        m_File4 = "(None)"
        m_File5 = "(None)"
        m_File6 = "(None)"
        m_File7 = "(None)"
        m_Random = "(None)"

        m_MarkScheme = "Marks"
        m_MinMark = 1
        m_MaxMark = 10


        m_JudgeCount = 1
        m_AllowHalfMarks = True
        m_TieBreak = clcNONE

        m_AutoCerts = False
        ' This must follow the m_MaxMark assignment, so certificates default to the top mark, 10.
        m_AutoCertMark = m_MaxMark
        m_AutoCertExtra = ImageExtraMarks.None

        m_ShowAwards = True
        m_ShowRanked = True
        m_ShowRankedDetails = False
        m_ShowRankedFrom = "1"
        m_ShowRounds = False
        m_ShowStats = False
        m_ImagesQual = "Exactly"

    End Sub

    '=====================================================================
    ' New - start new Rules object
    ' If Filename is empty use default values, else load the named rules
    ' file if it exists
    Public Sub New(ByVal Filename As String)

        m_Exists = False

        'Default if nothing specified
        If Filename = "" Then
            SetDefaultValues()
            Exit Sub
        End If

        'File extension
        If Path.GetExtension(Filename) = "" Then Filename &= ".wir"

        'If Filename is a filename only, supply default path
        If Path.GetDirectoryName(Filename) = "" Then Filename = Path.Combine(m_RulesPath, Filename)

        ' If the file is missing, SetDefaultValues is not run. Exists stays False, and the fields
        ' keep their type defaults apart from the initialised m_JudgeCount and m_RulesPath.
        If Not File.Exists(Filename) Then Exit Sub

        'Load the rules
        m_Filename = Filename
        LoadRules()
        m_Exists = True

    End Sub

    '=====================================================================
    ' Save - Save the current rules to file
    Public Sub Save()

        Dim RulesFile As StreamWriter

        Try

            'Open the file, remove any existing content 
            RulesFile = New StreamWriter(m_Filename)

            'Write the rules to the file 
            RulesFile.WriteLine("Comp:        " & m_Comp)
            RulesFile.WriteLine("CompType:    " & m_CompType)
            ' Dates are written in the long date format of the current culture and read back
            ' through GetDate, so a file is read correctly only under a culture that can parse it.
            RulesFile.WriteLine("CompDate:    " & m_CompDate.ToLongDateString)
            RulesFile.WriteLine("ClosingDate: " & m_ClosingDate.ToLongDateString)
            RulesFile.WriteLine("Images:      " & CStr(m_Images))
            RulesFile.WriteLine("ImagesQual:  " & m_ImagesQual)
            RulesFile.WriteLine("MaxIPP:      " & CStr(m_MaxImagesPerPerson))
            RulesFile.WriteLine("MaxX:        " & CStr(m_MaxX))
            RulesFile.WriteLine("MaxY:        " & CStr(m_MaxY))
            RulesFile.WriteLine("Border:      " & m_Border)
            RulesFile.WriteLine("ColourSpace: " & m_ColourSpace)
            RulesFile.WriteLine("RejectWrong: " & CStr(m_RejectWrongFormat))
            RulesFile.WriteLine("AllowJPEG:   " & CStr(m_AllowJPEG))
            RulesFile.WriteLine("AllowTIFF:   " & CStr(m_AllowTIFF))
            RulesFile.WriteLine("Folder:      " & m_Folder)
            RulesFile.WriteLine("File1:       " & m_File1)
            RulesFile.WriteLine("File2:       " & m_File2)
            RulesFile.WriteLine("File3:       " & m_File3)
            RulesFile.WriteLine("File4:       " & m_File4)
            RulesFile.WriteLine("File5:       " & m_File5)
            RulesFile.WriteLine("File6:       " & m_File6)
            RulesFile.WriteLine("File7:       " & m_File7)
            RulesFile.WriteLine("EntrantID:   " & CStr(m_EntrantID))
            RulesFile.WriteLine("Random:      " & m_Random)
            RulesFile.WriteLine("MarkScheme:  " & m_MarkScheme)
            RulesFile.WriteLine("JudgeCount:  " & CStr(m_JudgeCount))
            RulesFile.WriteLine("MinMark:     " & CStr(m_MinMark))
            RulesFile.WriteLine("MaxMark:     " & CStr(m_MaxMark))
            RulesFile.WriteLine("AllowHalf:   " & CStr(m_AllowHalfMarks))
            RulesFile.WriteLine("TieBreak:    " & m_TieBreak)
            RulesFile.WriteLine("AutoCerts:   " & CStr(m_AutoCerts))
            RulesFile.WriteLine("ACMark:      " & CStr(m_AutoCertMark))
            ' The extra-marks setting is stored as its integer value and cast back to
            ' ImageExtraMarks on load.
            RulesFile.WriteLine("ACExtra:     " & CStr(CInt(m_AutoCertExtra)))
            RulesFile.WriteLine("ShowAwards:  " & CStr(m_ShowAwards))
            RulesFile.WriteLine("ShowRanked:  " & CStr(m_ShowRanked))
            RulesFile.WriteLine("ShowRankDet: " & CStr(m_ShowRankedDetails))
            RulesFile.WriteLine("ShowRankFrom:" & m_ShowRankedFrom)
            RulesFile.WriteLine("ShowRounds:  " & CStr(m_ShowRounds))
            RulesFile.WriteLine("ShowStats:   " & CStr(m_ShowStats))
            RulesFile.WriteLine("SortBySurname:" & CStr(m_SortBySurname))

            'Close the file
            RulesFile.Close()
            ' Exists becomes True only after the file has been written and closed. After an error
            ' it keeps its previous value.
            m_Exists = True

        Catch ex As Exception
            Dim S As String
            S = ex.Message
            ' The file is released; closing may meet the same write error, which the message tells.
            Try
                If RulesFile IsNot Nothing Then RulesFile.Close()
            Catch
            End Try
            MsgBox(S, MsgBoxStyle.Critical, "Error Saving Settings")
        End Try

    End Sub

    '=====================================================================
    ' LoadRules - Populate the data structure with the Rules in the named file
    Private Sub LoadRules()

        Dim RulesFile As StreamReader
        Dim WhereIsColon As Integer
        Dim FromFile As String
        Dim Action As String
        Dim Value As String
        Dim ex As Exception

        RulesFile = New StreamReader(m_Filename)
        Try

            ' Old rules files may not have values for items added to later edition
            ' preset defaults
            m_CompType = "Inter-club competition"
            m_AllowJPEG = True
            m_AllowTIFF = False
            m_MarkScheme = "Marks"
            m_JudgeCount = 3
            m_TieBreak = "Plus mark"
            m_MinMark = 1
            m_MaxMark = 10
            m_AllowHalfMarks = True
            m_AutoCerts = False
            m_RejectWrongFormat = False
            m_AutoCertMark = 10
            m_AutoCertExtra = ImageExtraMarks.None

            m_CompDate = #1/1/2006#
            m_ClosingDate = Epoch

            'Except Show-outputs and those added later
            m_ShowAwards = True
            m_ShowRanked = True
            m_ShowRankedDetails = False
            m_ShowRankedFrom = "1"
            m_ShowRounds = False
            m_ShowStats = False
            m_EntrantID = False
            m_SortBySurname = False
            m_ImagesQual = "Exactly"

            'Read in the saved settings 
            FromFile = RulesFile.ReadLine

            Do Until FromFile Is Nothing
                ' Each line splits at its first colon, so "Comp: A: B" gives "A: B". A line with
                ' no colon, or with a colon first, is skipped. Unknown keys are ignored, and line
                ' order does not matter.
                WhereIsColon = FromFile.IndexOf(":")
                If WhereIsColon > 0 Then
                    Action = FromFile.Substring(0, WhereIsColon)
                    ' The value is trimmed, so the padding after each key written by Save is
                    ' removed. This also means "ShowRankFrom:" and "SortBySurname:", which have no
                    ' space after the colon, load the same way.
                    Value = Trim(FromFile.Substring(WhereIsColon + 1))

                    Select Case Action
                        Case "Comp" : m_Comp = Value
                        Case "CompType" : m_CompType = Value
                        Case "CompDate" : m_CompDate = GetDate(Value)
                        Case "ClosingDate" : m_ClosingDate = GetDate(Value)
                        ' CInt and CBool throw on text they cannot convert. The Catch keeps every
                        ' value read before the bad line.
                        Case "Images" : m_Images = CInt(Value)
                        Case "ImagesQual" : m_ImagesQual = Value
                        Case "MaxIPP" : m_MaxImagesPerPerson = CInt(Value)
                        Case "MaxX" : m_MaxX = CInt(Value)
                        Case "MaxY" : m_MaxY = CInt(Value)
                        Case "Border" : m_Border = Value
                        Case "ColourSpace" : m_ColourSpace = Value
                        Case "RejectWrong" : m_RejectWrongFormat = CBool(Value)
                        Case "AllowJPEG" : m_AllowJPEG = CBool(Value)
                        Case "AllowTIFF" : m_AllowTIFF = CBool(Value)
                        Case "Folder" : m_Folder = Value
                        Case "File1" : m_File1 = Value
                        Case "File2" : m_File2 = Value
                        Case "File3" : m_File3 = Value
                        Case "File4" : m_File4 = Value
                        Case "File5" : m_File5 = Value
                        Case "File6" : m_File6 = Value
                        Case "File7" : m_File7 = Value
                        Case "EntrantID" : m_EntrantID = CBool(Value)
                        Case "Random" : m_Random = Value
                        Case "MarkScheme" : m_MarkScheme = Value
                        Case "JudgeCount" : m_JudgeCount = CInt(Value)
                        Case "MinMark" : m_MinMark = CInt(Value)
                        Case "MaxMark" : m_MaxMark = CInt(Value)
                        Case "TieBreak" : m_TieBreak = Value
                        Case "AllowHalf" : m_AllowHalfMarks = CBool(Value)
                        Case "AutoCerts" : m_AutoCerts = CBool(Value)
                        Case "ACMark" : m_AutoCertMark = CInt(Value)
                        Case "ACExtra" : m_AutoCertExtra = CType(CInt(Value), ImageExtraMarks)
                        Case "ShowAwards" : m_ShowAwards = CBool(Value)
                        Case "ShowRanked" : m_ShowRanked = CBool(Value)
                        Case "ShowRankDet" : m_ShowRankedDetails = CBool(Value)
                        Case "ShowRankFrom" : m_ShowRankedFrom = Value
                        Case "ShowRounds" : m_ShowRounds = CBool(Value)
                        Case "ShowStats" : m_ShowStats = CBool(Value)
                        Case "SortBySurname" : m_SortBySurname = CBool(Value)
                    End Select

                End If

                FromFile = RulesFile.ReadLine
            Loop

            RulesFile.Close()

        Catch ex
            MsgBox("Can't read your rules file: '" & Path.GetFileName(m_Filename) & "'", MsgBoxStyle.Critical)
            If RulesFile Is Nothing Then
            Else
                RulesFile.Close()
            End If
        End Try
        ' Exists is set True even when reading stopped with an error.
        m_Exists = True

    End Sub

    Private Function GetDate(ByVal Value As String) As Date
        'Try to convert into date type
        Dim ConvEx As InvalidCastException
        Dim Comps() As String

        Try
            ' CDate follows the current culture. If it fails on a "/" date, the day and month are
            ' swapped, so "25/12/2010" is retried as "12/25/2010". Any other failure gives
            ' 1/1/2009.
            GetDate = CDate(Value)

        Catch ConvEx
            'Conversion failed, but perhaps it is in dd/mm/yyyy format
            If Not IsNothing(Value) AndAlso Value.IndexOf("/") > 0 Then

                'Convert "d/m/y" to "m/d/y" 
                Comps = Value.Split(CChar("/"))

                If Comps.Length = 3 Then
                    GetDate = CDate(Comps(1) & "/" & Comps(0) & "/" & Comps(2))
                Else
                    GetDate = #1/1/2009#
                End If
            Else
                GetDate = #1/1/2009#
            End If

        Catch OtherEx As Exception
            'Should be no other failures, but just in case...'
            GetDate = #1/1/2009#

        End Try

    End Function

    '=====================================================================
    ' Validity checking for use on rules setup screen.  Each method checks
    ' a single field and return an empty string if OK else an error message
#Region "Validity checks"

#Region "Checks for p21 (with validation)"

    '=====================================================================
    ' isValidComp - Check entered comp name valid (non-empty)
    Public Function isValidComp(ByVal s As String) As String

        Dim pattern As Regex
        ' Letters, digits, whitespace, hyphen, apostrophe, ampersand and plus are allowed. The "+"
        ' quantifier means an empty name fails.
        pattern = New Regex("^([a-zA-Z0-9\s\-\'\&\+]+)$")

        If Not pattern.IsMatch(s) Then
            Return "Name contains invalid characters or is empty"
        End If
        Return ""
    End Function
    '=====================================================================
    ' isValidImages - Check number of images is valid integer
    Public Function isValidImages(ByVal s As String, ByVal CompType As String) As String

        ' Both inter-club kinds are checked. For "Unlimited" only the numeric test applies. The
        ' range is 1 to MaxImagesPerClub, and CInt rounds, so "2.5" becomes 2.
        If isInterClub(CompType) OrElse isLargeInterClub(CompType) Then '
            If Not IsNumeric(s) Then
                Return "Field contains non-numeric characters or is empty"
            End If
            'Not for all-comers or portfolio comps
            If m_ImagesQual <> "Unlimited" Then

                Dim V As Integer
                V = CInt(s)

                If V < 1 Or V > MaxImagesPerClub Then
                    'Rule not met
                    Return "Field must be in range 1 to " & CStr(MaxImagesPerClub)
                End If
            End If
        End If
        Return ""
    End Function
    '=====================================================================
    ' isValidMinMark - Check min mark is valid integer <= MaxMark and within
    ' range
    Public Function isValidMinMark(ByVal s As String, ByVal Max As String) As String

        Dim lngMax As Integer

        If Not IsNumeric(s) Then
            Return "Not numeric or empty"
        End If

        If IsNumeric(Max) Then
            lngMax = CInt(Max)
            If lngMax < 0 Then lngMax = 10
        Else
            lngMax = 10 ' Just in case
        End If

        Dim V As Integer
        V = CInt(s)

        ' Triple judge needs a multiple of 3, and this is tested before the range. With a max of
        ' 30, a min of 3 passes and 4 fails. A non-numeric or negative max is treated as 10.
        If m_MarkScheme.ToLower = "triple judge" Then
            If V Mod 3 <> 0 Then Return "Not divisible by 3"
        End If
        If V < 1 Or V > lngMax Then
            'Rule not met
            Return "Not in range 1 to " & CStr(lngMax)
        End If

        Return ""
    End Function
    '=====================================================================
    ' isValidMaxMark - Check max mark is valid integer >= MinMark and in
    ' range.
    Public Function isValidMaxMark(ByVal s As String, ByVal Min As String) As String

        Dim lngMin As Integer

        If Not IsNumeric(s) Then
            Return "Not numeric or empty"
        End If

        If IsNumeric(Min) Then
            lngMin = CInt(Min)
            If lngMin < 0 Then lngMin = 1 ' MaxMark must be >= 1
        Else
            lngMin = 1 ' Just in case
        End If

        Dim V As Integer
        V = CInt(s)

        If m_MarkScheme.ToLower = "triple judge" Then
            If V Mod 3 <> 0 Then Return "Not divisible by 3"
        End If
        ' The maximum mark must lie between the minimum (or 1 if the minimum is non-numeric or
        ' negative) and a fixed 50.
        If V < lngMin Or V > 50 Then
            'Rule not met
            Return "Not in range " & CStr(lngMin) & " to 50"
        End If

        Return ""
    End Function
    '=====================================================================
    ' isValidCerts - Check number of certs is valid integer in range 0 to
    ' 20
    Public Function isValidCerts(ByVal s As String) As String

        If Not IsNumeric(s) Then
            Return "Field contains non-numeric characters or is empty"
        End If

        Dim V As Integer
        V = CInt(s)

        If V < 0 Or V > 20 Then
            'Rule not met
            Return "Field must be in range 0 to 20"
        End If
        Return ""
    End Function
    '=====================================================================
    ' isValidMaxImages - Check max number of images is valid integer.
    ' If inter-club, must be less than m_Images
    Public Function isValidMaxImages(ByVal s As String) As String
        'Check to see if entered value is valid
        Dim V As Integer

        If Not IsNumeric(s) Then
            Return "Field contains non-numeric characters or is empty"
        End If

        V = CInt(s)

        If isInterClub(m_CompType) Then
            ' For inter-club, the upper limit is the stored m_Images, so the images-per-club value
            ' must be set before this check.
            If V < 1 Or V > m_Images Then
                'Rule not met
                Return "Field must be in range 1 to " & CStr(m_Images)
            End If
        Else
            If V < 1 Then
                Return "Must be one or more images"
            End If
        End If
        Return ""

    End Function
    '=====================================================================
    ' isValidMaxX - Check max X value is one of an ever increasing set
    Public Function isValidMaxX(ByVal s As String) As String

        Return isInListRange(s, XValues)

    End Function
    '=====================================================================
    ' isValidMaxY - Check max Y value is one of an ever increasing set
    Public Function isValidMaxY(ByVal s As String) As String

        Return isInListRange(s, YValues)

    End Function

#End Region

#Region "Checks for p22"
    '=====================================================================
    ' isValidFNComp
    Public Function isValidFNComp(ByVal s As String, ByVal N As Integer) As String
        'To be valid the filename component, s must be:
        ' 1) not a duplicate of another component 
        ' 2) Not have "Space" following a "Title" or "Entrant" selection
        ' 3) if entry 1 (s), not none
        ' 4) Comp specified for types <> ABC, must be a seq number 
        Try
            Dim S_lower As String
            Dim Error1 As Boolean

            S_lower = s.ToLower
            Select Case N

                ' Odd positions hold components and even positions hold separators. Duplicates and
                ' neighbours are checked against the stored File values, so the other positions
                ' must be assigned before one position is validated.
                Case 1, 3, 5, 7 ' string component

                    ' If not none, cannot duplicate any other selection
                    ' You can have more than one "none"
                    If S_lower <> clcNONE Then
                        Error1 = isDupl(s, N, 1)
                        Error1 = Error1 Or isDupl(s, N, 3)
                        Error1 = Error1 Or isDupl(s, N, 5)
                        Error1 = Error1 Or isDupl(s, N, 7)

                        If Error1 = True Then
                            Return "Duplicate file name component"
                        End If
                    Else
                        ' Cannot have "none" first, since the file extension is the separator
                        If N = 1 Then
                            ' Position 1 must be a real component. More than one "(none)" is
                            ' allowed elsewhere.
                            Return "First component cannot be empty"
                        End If
                    End If

                    ' ABC options is applicable to L/IC comps only
                    If CompType2 = DalbeRio.CompTypes.AllComersComp OrElse CompType2 = DalbeRio.CompTypes.PortfolioComp Then
                        ' all-comers or portfolio
                        ' Must have seq no if uses
                        If S_lower <> clcSEQ Then
                            ' For all-comers and portfolio competitions, any other component is
                            ' accepted only if some stored position already uses a sequence number
                            ' (or a reference number in position 1).
                            Return hasSeqComp() ' Return own error message
                        End If
                    End If

                Case 2, 4, 6 'separator

                    'Cannot be empty (but two adjacent seps allowed - it is ignored)
                    If S_lower = clcNONE Then
                        'Separator cannot be empty
                        'It is "none" if the previous component is empty

                        'Through valid, but that means it is OK for L/IC if first components below not empty
                        If N = 2 Then
                            ' An empty separator is an error only when the components on both
                            ' sides are in use. For example, File1 "Sequence number" with File3
                            ' "(None)" allows File2 "(None)".
                            Error1 = (m_File1.ToLower <> clcNONE) And (m_File3.ToLower <> clcNONE)
                        ElseIf N = 4 Then
                            Error1 = (m_File3.ToLower <> clcNONE) And (m_File5.ToLower <> clcNONE)
                        ElseIf N = 6 Then
                            Error1 = (m_File5.ToLower <> clcNONE) And (m_File7.ToLower <> clcNONE)
                        End If

                        If Error1 = True Then
                            Return "Must have a separator between components"
                        End If
                    ElseIf S_lower = clcSPACE Then
                        'Cannot have "space" following either "Title" or "Entrant" unless "sequence number" precedes
                        Error1 = False
                        If N = 2 Then
                            ' Position 2 also allows "space" after a reference number. Positions 4
                            ' and 6 accept only a sequence number before it.
                            Error1 = (m_File1.ToLower <> clcSEQ) And (m_File1.ToLower <> clcREF)

                        ElseIf N = 4 Then
                            Error1 = (m_File3.ToLower <> clcSEQ)

                        ElseIf N = 6 Then
                            Error1 = (m_File5.ToLower <> clcSEQ)

                        End If

                        If Error1 = True Then
                            ' You cannot enter "Space" when "Title" or "Entrant..."
                            ' precedes the separator unless that selection is "Sequence No...
                            Return "'space' only allowed after Sequence or Reference number"


                        End If
                    End If

                ' An N outside 1 to 7 returns Nothing, not an empty string or a message.
                Case Else
                    Return Nothing

            End Select


            Return ""
        Catch ex As Exception
            UXE("clsRules:isValidFNComp", ex)
        End Try
    End Function

    Private Function isDupl(ByVal s As String, ByVal N As Integer, ByVal Ref As Integer) As Boolean
        'Compares s (selection N) with selection Ref returning TRUE if equal
        ' unless s is "(none)" 
        ' If N = Ref then TRUE
        Dim sl As String
        sl = s.ToLower

        ' A position never counts as a duplicate of itself. A Ref outside 1, 3, 5 and 7 also
        ' returns False.
        If N = Ref Then Return False

        Select Case Ref
            Case 1 : Return (sl = m_File1.ToLower)
            Case 3 : Return (sl = m_File3.ToLower)
            Case 5 : Return (sl = m_File5.ToLower)
            Case 7 : Return (sl = m_File7.ToLower)
        End Select

    End Function

    Private Function hasSeqComp() As String
        'See if m_Filen contains a "sequence number" selection
        '(and for a L/IC comp does not contain a "reference number" selection
        ' as well) 
        ' Returns empty str if OK, else error message
        If UsesSequenceNumbers Then Return ""

        Return "You must include a sequence number"

    End Function

#End Region

    '=====================================================================
    ' isValidFileTypes - Check that at least one is TRUE
    Public Function isValidFileTypes(ByVal F1 As Boolean, ByVal F2 As Boolean) As String

        If F1 Or F2 Then Return ""

        Return "At least one file type must be selected"

    End Function

#Region "Private utilities"

    Private Function isInList(ByVal s As String, ByVal list As String) As String
        'Value, s, must match an entry in the list using a case-blind comparison

        s = s.ToLower
        list = list.ToLower

        'Check against every element in the split list (split on "|")
        For Each V As String In Split(list, "|")
            If V = s Then Return "" ' Success - return empty string
        Next
        Return "Field must contain an entry from the list"
    End Function

    ''' <summary>
    ''' Only the first and last list entries are used, so any integer in between passes. With
    ''' XValues that is 768 to 1920, and 1500 is accepted. The lists must stay in ascending order.
    ''' </summary>
    Private Function isInListRange(ByVal s As String, ByVal list As String) As String
        'Value, s, must be an integer within the range covered by  list in the | format
        Dim V, Max, Min As Integer
        Dim SList() As String

        'Check for valid number
        If Not IsNumeric(s) Then
            Return "Field contains non-numeric characters or is empty"
        End If

        V = CInt(s)

        'Split the list on "|" and find min and max values (assumes values in list are in ever increasing order)
        SList = Split(list, "|")
        Min = CInt(SList(0))
        Max = CInt(SList(SList.Length - 1))

        ' Check S within range
        If V >= Min And V <= Max Then Return ""

        'Rule not met
        Return "Value must be in range " & CStr(Min) & " to " & CStr(Max)

    End Function

#End Region

#End Region

#End Region


    ' Properties for easy access to data held in the data store
    Public Property AllowHalfMarks() As Boolean
        Get
            Return m_AllowHalfMarks
        End Get
        Set(ByVal Value As Boolean)
            m_AllowHalfMarks = Value
        End Set
    End Property

    Public Property AllowJPEG() As Boolean
        Get
            Return m_AllowJPEG
        End Get
        Set(ByVal Value As Boolean)
            m_AllowJPEG = Value
        End Set
    End Property

    Public Property AllowTIFF() As Boolean
        Get
            Return m_AllowTIFF
        End Get
        Set(ByVal Value As Boolean)
            m_AllowTIFF = Value
        End Set
    End Property

    Public Property AutoCerts() As Boolean
        Get
            Return m_AutoCerts
        End Get
        Set(ByVal Value As Boolean)
            m_AutoCerts = Value
        End Set
    End Property

    Public Property AutoCertMark() As Integer
        Get
            Return m_AutoCertMark
        End Get
        Set(ByVal Value As Integer)
            m_AutoCertMark = Value
        End Set
    End Property

    Public Property AutoCertExtra() As ImageExtraMarks
        Get
            Return m_AutoCertExtra
        End Get
        Set(ByVal Value As ImageExtraMarks)
            m_AutoCertExtra = Value
        End Set
    End Property

    Public Property Border() As String
        Get
            Return m_Border
        End Get
        Set(ByVal Value As String)
            m_Border = Value
        End Set
    End Property

    Public Property ClosingDate() As Date
        Get
            Return m_ClosingDate
        End Get
        Set(ByVal Value As Date)
            m_ClosingDate = Value
        End Set
    End Property

    Public Property ColourSpace() As String
        Get
            Return m_ColourSpace
        End Get
        Set(ByVal Value As String)
            m_ColourSpace = Value
        End Set
    End Property

    Public ReadOnly Property Comp() As String
        Get
            Return m_Comp
        End Get

    End Property

    Public Property CompDate() As Date
        Get
            Return m_CompDate
        End Get
        Set(ByVal Value As Date)
            m_CompDate = Value
        End Set
    End Property

    Public ReadOnly Property CompType2() As CompTypes
        Get
            'Pick out first 4 chars from Types string
            Select Case Left(m_CompType, 4).ToLower
                Case "club"
                    Return DalbeRio.CompTypes.ClubComp
                Case "inte"
                    Return DalbeRio.CompTypes.InterclubComp
                Case "all-"
                    Return DalbeRio.CompTypes.AllComersComp
                Case "port"
                    Return DalbeRio.CompTypes.PortfolioComp
                Case "larg"
                    Return DalbeRio.CompTypes.LargeInterclub
                Case Else
                    Return DalbeRio.CompTypes.UndefinedComp
            End Select

        End Get
    End Property

    Public ReadOnly Property Exists() As Boolean
        Get
            Return m_Exists
        End Get
    End Property

    Public Property File1() As String
        Get
            Return m_File1
        End Get
        Set(ByVal Value As String)
            m_File1 = Value
        End Set
    End Property

    Public Property File2() As String
        Get
            Return m_File2
        End Get
        Set(ByVal Value As String)
            m_File2 = Value
        End Set
    End Property

    Public Property File3() As String
        Get
            Return m_File3
        End Get
        Set(ByVal Value As String)
            m_File3 = Value
        End Set
    End Property

    Public Property File4() As String
        Get
            Return m_File4
        End Get
        Set(ByVal Value As String)
            m_File4 = Value
        End Set
    End Property

    Public Property File5() As String
        Get
            Return m_File5
        End Get
        Set(ByVal Value As String)
            m_File5 = Value
        End Set
    End Property

    Public Property File6() As String
        Get
            Return m_File6
        End Get
        Set(ByVal Value As String)
            m_File6 = Value
        End Set
    End Property

    Public Property File7() As String
        Get
            Return m_File7
        End Get
        Set(ByVal Value As String)
            m_File7 = Value
        End Set
    End Property

    Public Property Folder() As String
        Get
            Return m_Folder
        End Get
        Set(ByVal Value As String)
            m_Folder = Value
        End Set
    End Property

    Public Property EntrantID() As Boolean
        Get
            Return m_EntrantID
        End Get
        Set(ByVal Value As Boolean)
            m_EntrantID = Value
        End Set
    End Property

    Public Property ImagesPerClub() As Integer
        Get
            'Return large num if unlimited
            If m_ImagesQual.ToLower = "unlimited" Then
                ' Unlimited is reported as 9999, compared case-blind. The setter stores m_Images
                ' whatever the qualifier is.
                Return 9999
            Else
                Return m_Images
            End If

        End Get
        Set(ByVal Value As Integer)
            m_Images = Value
        End Set
    End Property

    Public Property ImagesPerClubQual() As String
        Get
            Return m_ImagesQual
        End Get
        Set(ByVal Value As String)
            m_ImagesQual = Value
        End Set
    End Property

    Public Property MaxImagesPerPerson() As Integer
        Get
            Return m_MaxImagesPerPerson
        End Get
        Set(ByVal Value As Integer)
            m_MaxImagesPerPerson = Value
        End Set
    End Property

    Public Property MaxMark() As Integer
        Get
            Return m_MaxMark
        End Get
        Set(ByVal Value As Integer)
            m_MaxMark = Value
            m_ShowRankedFrom = CStr(m_JudgeCount)
        End Set
    End Property

    Public Property MaxX() As Integer
        Get
            Return m_MaxX
        End Get
        Set(ByVal Value As Integer)
            m_MaxX = Value
        End Set
    End Property

    Public Property MaxY() As Integer
        Get
            Return m_MaxY
        End Get
        Set(ByVal Value As Integer)
            m_MaxY = Value
        End Set
    End Property

    Public Property MinMark() As Integer
        Get
            Return m_MinMark
        End Get
        Set(ByVal Value As Integer)
            m_MinMark = Value
        End Set
    End Property

    Public Property Random() As String
        Get
            Return m_Random
        End Get
        Set(ByVal Value As String)
            m_Random = Value
        End Set
    End Property

    Public Property RejectWrongFormat() As Boolean
        Get
            Return m_RejectWrongFormat
        End Get
        Set(ByVal Value As Boolean)
            m_RejectWrongFormat = Value
        End Set
    End Property

    Public ReadOnly Property RulesList() As String
        Get
            Dim DI As New DirectoryInfo(m_RulesPath)
            Dim DIF As FileInfo
            Dim FIs() As FileInfo
            Dim S, D As String
            FIs = DI.GetFiles("*.wir")
            For Each DIF In FIs
                ' The last four characters, ".wir", are removed and the names are joined with "|".
                ' With no rules files, the result is Nothing.
                S = S & D & Left(DIF.Name, DIF.Name.Length - 4) ' Chop of ".wir"
                D = "|"
            Next

            Return S
        End Get
    End Property

    Public ReadOnly Property RulesPath() As String
        Get
            Return m_RulesPath
        End Get
    End Property

    Public Property TieBreak() As String
        Get
            Return m_TieBreak
        End Get
        Set(ByVal Value As String)
            m_TieBreak = Value
        End Set
    End Property

    Public Property TieBreak2() As TieBreaks
        Get
            Select Case m_TieBreak.ToLower
                Case "plus mark"
                    Return DalbeRio.TieBreaks.PlusMark
                Case "extra image"
                    Return DalbeRio.TieBreaks.ExtraImage
                Case "discard from end"
                    Return DalbeRio.TieBreaks.LoseLast
                Case "discard from lowest"
                    Return DalbeRio.TieBreaks.LoseLowest
                Case Else
                    Return DalbeRio.TieBreaks.None
            End Select
        End Get
        Set(ByVal Value As TieBreaks)
            ' The getter compares case-blind, so "Extra image" written here still matches "Extra
            ' Image" from TieBreaksExtra. Any other value is stored as "(none)".
            Select Case Value
                Case DalbeRio.TieBreaks.PlusMark
                    m_TieBreak = "Plus mark"
                Case DalbeRio.TieBreaks.ExtraImage
                    m_TieBreak = "Extra image"
                Case DalbeRio.TieBreaks.LoseLast
                    m_TieBreak = "Discard from end"
                Case DalbeRio.TieBreaks.LoseLowest
                    m_TieBreak = "Discard from lowest"
                Case Else
                    m_TieBreak = clcNONE
            End Select
        End Set
    End Property

    Public Property ShowAwards() As Boolean
        Get
            Return m_ShowAwards
        End Get
        Set(ByVal Value As Boolean)
            m_ShowAwards = Value
        End Set
    End Property

    Public Property ShowRanked() As Boolean
        Get
            Return m_ShowRanked
        End Get
        Set(ByVal Value As Boolean)
            m_ShowRanked = Value
        End Set
    End Property

    Public Property ShowRankedDetails() As Boolean
        Get
            Return m_ShowRankedDetails
        End Get
        Set(ByVal Value As Boolean)
            m_ShowRankedDetails = Value
        End Set
    End Property

    Public Property ShowRounds() As Boolean
        Get
            Return m_ShowRounds
        End Get
        Set(ByVal Value As Boolean)
            m_ShowRounds = Value
        End Set
    End Property

    Public Property ShowStats() As Boolean
        Get
            Return m_ShowStats
        End Get
        Set(ByVal Value As Boolean)
            m_ShowStats = Value
        End Set
    End Property

    Public Property ShowRankedFrom() As String
        Get
            Return m_ShowRankedFrom
        End Get
        Set(ByVal Value As String)
            m_ShowRankedFrom = Value
        End Set
    End Property

    Public Property SortBySurname() As Boolean
        Get
            Return m_SortBySurname
        End Get
        Set(ByVal Value As Boolean)
            m_SortBySurname = Value
        End Set
    End Property

    ''' <summary>
    ''' A reference number counts only in File1, matching FileComps1LIC, which offers it only in the
    ''' first position.
    ''' </summary>
    Public ReadOnly Property UsesSequenceNumbers() As Boolean
        Get
            'Returns True if any filename components use the sequence number
            ' or reference number
            If m_File1.ToLower <> clcSEQ AndAlso _
                m_File3.ToLower <> clcSEQ AndAlso _
                m_File5.ToLower <> clcSEQ AndAlso _
                m_File7.ToLower <> clcSEQ AndAlso _
                m_File1.ToLower <> clcREF Then
                Return False
            End If

            Return True

        End Get
    End Property

    ' Competition test
    Public Function isInterClub(ByVal s As String) As Boolean
        ' These tests look only at the first letter. "Large inter-club competition" starts with
        ' "l", so it is not inter-club here.
        Return s.ToLower.StartsWith("i")
    End Function
    Public Function isPortfolio(ByVal s As String) As Boolean
        Return s.ToLower.StartsWith("p")
    End Function
    Public Function isLargeInterClub(ByVal s As String) As Boolean
        Return s.ToLower.StartsWith("l")
    End Function

    ' ParseFN
    ' All Comp-specific FileName controls here instead of as parm in Image object
    Public Function ParseFN(ByVal pFN As String, ByRef pSeq As String, ByRef pTitle As String, ByRef pAuthor As String, ByRef pClub As String) As Boolean
        'Returns TRUE if FileName successfully parsed, else FALSE
        ' For C and P comps, pClub = "-"
        Try
            Dim BaseQuery As String
            Dim fnQuery As Regex
            Dim fnMatches As MatchCollection
            Dim fnMatch As Match

            'Build regular expression from the file name components in the rules
            'Start with beginning of line 
            BaseQuery = "^\s*" _
                & REComp(m_File1) & RESep(m_File2) _
                & REComp(m_File3) & RESep(m_File4) _
                & REComp(m_File5) & RESep(m_File6) _
                & REComp(m_File7) _
                & "\s*$"

            ' The pattern joins the seven File settings in order. Components and separators set to
            ' "(none)" match no Select case, so they add an empty string. For example, with File1
            ' = "Sequence Number", File2 = "space", File3 = "Image title" and the rest "(None)",
            ' the pattern is ^\s*(?<SEQ>\d+)\s*(?<TITLE>.*)\s*$. With that pattern, "12 Sunset"
            ' gives SEQ "12" and TITLE "Sunset".
            fnQuery = New Regex(BaseQuery)


            'Go
            fnMatches = fnQuery.Matches(pFN)

            ' Only the first match is used. The pattern is anchored at both ends, so there can be
            ' at most one.
            If fnMatches.Count = 0 Then
                Return False
            End If


            'Get a match.
            fnMatch = fnMatches(0)

            'Fetch the data
            pSeq = fnMatch.Groups("SEQ").Value

            ' If a named group is not in the pattern, its Value is an empty string. That is why
            ' title, author and club fall back to "-", "Anon" and "-", while pSeq is left empty.
            pTitle = fnMatch.Groups("TITLE").Value
            TidyTitle(pTitle)
            If pTitle.Length = 0 Then pTitle = "-"

            pAuthor = fnMatch.Groups("AUTH").Value
            If pAuthor.Length = 0 Then pAuthor = "Anon"

            pClub = fnMatch.Groups("CLUB").Value
            If pClub.Length = 0 Then pClub = "-"

            Return True
        Catch ex As Exception
            UXE("clsRules:ParseFN", ex)
        End Try
    End Function

    Public Sub FNFields(ByRef S As Boolean, ByRef T As Boolean, ByRef A As Boolean, ByRef C As Boolean)
        'Sets flags showing whether the file name components include the
        'Sequence (or Reference) Number, Title, Author and Club
        Try
            ' The flags are cleared first, so the result reflects only the current components.
            S = False
            T = False
            A = False
            C = False

            FNFld(m_File1, S, T, A, C)
            FNFld(m_File3, S, T, A, C)
            FNFld(m_File5, S, T, A, C)
            FNFld(m_File7, S, T, A, C)

        Catch ex As Exception
            UXE("clsRules:FNFields", ex)
        End Try
    End Sub

    Private Sub FNFld(ByVal Comp As String, ByRef S As Boolean, ByRef T As Boolean, ByRef A As Boolean, ByRef C As Boolean)
        Select Case Comp.ToLower
            Case clcSEQ, clcREF
                S = True
            Case clcENTRANT
                A = True
            Case clcTITLE
                T = True
            Case clcCLUB
                C = True
        End Select
    End Sub

    ''' <summary>
    ''' One leading "." is removed. Two or more are kept as part of the title, for example ".Sunset"
    ''' becomes "Sunset" but "..Sunset" is unchanged. Double spaces are replaced in a single pass,
    ''' so "a___b" becomes "a   b" and then "a  b": a run of three spaces leaves two.
    ''' </summary>
    Private Sub TidyTitle(ByRef Title As String)
        'Title can start with one or more ".":
        'One is prepended by Wiromeo to indicate NO Top 30 selection and is removed here
        'More than one indicates that a new image slide is to be inserted and forms
        'the initial part of the Title
        If Not Title.StartsWith("..") AndAlso Title.StartsWith(".") Then
            Title = Title.Remove(0, 1)
        End If
        'Underscores in File Name replaced with spaces in Title
        Title = Title.Replace("_"c, " "c)
        'Reduce 2 adjacent spaces to 1
        Title = Title.Replace("  ", " ")
        'Trim leading and trailing blanks
        Title = Title.Trim

    End Sub

    ''' <summary>
    ''' Any value other than the five component names returns Nothing, which concatenates as an
    ''' empty string, so "(none)" adds nothing to the pattern.
    ''' </summary>
    Private Function REComp(ByVal FComp As String) As String
        'Returns the Regular Expression for the File Name Component given in FComp
        Try
            Select Case FComp.ToLower
                Case clcSEQ
                    Return "(?<SEQ>\d+)"
                Case clcTITLE
                    Return "(?<TITLE>.*)"
                Case clcENTRANT
                    Return "(?<AUTH>.*)"
                Case clcCLUB
                    Return "(?<CLUB>.*)"
                Case clcREF
                    ' A reference number is at least two letters or digits and must end in a
                    ' digit, for example "AB12". A single character never matches.
                    Return "(?<SEQ>[a-zA-Z0-9]+\d)"
            End Select
        Catch ex As Exception
            UXE("clsRules:REComp", ex)
        End Try
    End Function

    Private Function RESep(ByVal FSep As String) As String
        'Returns the Regular Expression for the File Name Separator given in FSep
        Try
            Select Case FSep.ToLower
                Case clcSPACE
                    ' "\s*" can match no characters at all, so a space separator only marks a
                    ' boundary when the group before it is made of digits. This is why
                    ' isValidFNComp allows "space" only after a sequence or reference number.
                    Return "\s*"
                Case clcSEMI
                    ' Semicolon and semicolon+space give the same pattern, and both also accept an
                    ' underscore. Any amount of whitespace is allowed on either side.
                    Return "\s*[;_]\s*" 'Allow underscore cos it is often accidental
                Case clcSEMISPACE
                    Return "\s*[;_]\s*"
                Case clcUNDER
                    Return "\s*_\s*"
                Case clcBY
                    ' "by" needs at least one whitespace character on each side. The alternation
                    ' makes it case-blind, so "12 Sunset By Jo" splits at "By".
                    Return "\s+(by|BY|By|bY)\s+"
            End Select
        Catch ex As Exception
            UXE("clsRules:RESep", ex)
        End Try
    End Function

    ' Unexpected eXception Error
    Public Sub UXE(ByVal pCaller As String, ByVal ex As Exception)
        ' This only shows a message. The caller then carries on, and a function returns its type
        ' default, for example False from ParseFN.
        MsgBox(pCaller & ": " & ex.Message & vbNewLine & vbNewLine _
            & "Please email the details in the line above and information about what you did just now to:" & vbNewLine & vbNewLine _
            & "software@support.example" & vbNewLine & vbNewLine _
            & "Thank you.", MsgBoxStyle.Critical, "Unexpected Error")
    End Sub

End Class
