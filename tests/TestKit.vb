Imports System.Collections.Generic
Imports System.Reflection
Imports Microsoft.Win32

' Windows Forms and the shared settings are used by every test: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A temporary folder for one test. The settings that frmMain keeps through Cache and the rules
''' folder (frmMain.RulesSettingsFolder) start empty and are put back as they were afterwards.
''' </summary>
Public Class Sandbox
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "DalbeRio-" & Guid.NewGuid().ToString("N"))
    Private Const CompanyKey As String = "Software\Evmemex Imaging"
    Private ReadOnly m_KeyName As String = CompanyKey & "\ElteNix Organiser\"
    ' The first of the two keys that was not there before, to be deleted afterwards.
    Private ReadOnly m_Created As String = {CompanyKey, m_KeyName}.FirstOrDefault(Function(K) Registry.CurrentUser.OpenSubKey(K) Is Nothing)
    Private ReadOnly m_Key As RegistryKey = Registry.CurrentUser.CreateSubKey(m_KeyName)
    Private ReadOnly m_Saved As New Dictionary(Of String, Object)
    Private ReadOnly m_RulesFolder As String = frmMain.RulesSettingsFolder

    Public Sub New()
        For Each Name As String In m_Key.GetValueNames()
            m_Saved(Name) = m_Key.GetValue(Name)
            m_Key.DeleteValue(Name)
        Next
        frmMain.RulesSettingsFolder = Folder("Rules")
    End Sub

    ''' <summary>Creates (if need be) and returns a folder below Root.</summary>
    Public Function Folder(ByVal ParamArray Parts() As String) As String
        Dim F As String = Path.Combine(Root, Path.Combine(Parts))
        Directory.CreateDirectory(F)
        Return F
    End Function

    ''' <summary>Creates small files with these names in a folder below Root.</summary>
    Public Function Files(ByVal Where As String, ByVal ParamArray Names() As String) As String
        Dim F As String = Folder(Where)
        For Each Name As String In Names
            File.WriteAllText(Path.Combine(F, Name), Name)
        Next
        Return F
    End Function

    ''' <summary>The files below a folder, as paths relative to it with "/", sorted.</summary>
    Public Shared Function Tree(ByVal Folder As String) As String()
        Dim All As String() = Directory.GetFiles(Folder, "*", SearchOption.AllDirectories)
        Dim Names = All.Select(Function(F) F.Substring(Folder.Length + 1).Replace("\", "/")).ToArray()
        Array.Sort(Names, StringComparer.Ordinal)
        Return Names
    End Function

    ''' <summary>
    ''' Writes a rules file in the format of Rules.Save, with the values that the Inter-Club tab
    ''' reads; Extra lines ("Key: value") are added at the end.
    ''' </summary>
    Public Sub WriteRules(ByVal Name As String, ByVal CompType As String, ByVal CompDate As Date, ByVal File1 As String, ByVal File2 As String, ByVal File3 As String, ByVal File4 As String, ByVal File5 As String, ByVal ParamArray Extra() As String)
        Dim Lines As New List(Of String) From {
            "Comp:        " & Name, "CompType:    " & CompType,
            "CompDate:    " & CompDate.ToLongDateString, "Images:      3", "ImagesQual:  Exactly",
            "MaxIPP:      2", "AllowJPEG:   True", "File1:       " & File1, "File2:       " & File2,
            "File3:       " & File3, "File4:       " & File4, "File5:       " & File5, "TieBreak:    Plus mark"}
        Lines.AddRange(Extra)
        File.WriteAllLines(Path.Combine(frmMain.RulesSettingsFolder, Name & ".wir"), Lines)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Name As String In m_Key.GetValueNames()
            m_Key.DeleteValue(Name)
        Next
        For Each Saved In m_Saved
            m_Key.SetValue(Saved.Key, Saved.Value)
        Next
        m_Key.Close()
        If m_Created IsNot Nothing Then Registry.CurrentUser.DeleteSubKeyTree(m_Created)
        frmMain.RulesSettingsFolder = m_RulesFolder
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' Answers each modal dialog (message box or frmDuplicates) as a user would, from a Windows Forms
''' timer that runs while the dialog waits: it notes the dialog's caption and text in Seen, then
''' Answer says which button to press. Answer may work the dialog's own controls first; without
''' Answer, OK is pressed.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly m_Answer As Func(Of Form, DialogResult)
    Private ReadOnly m_Answered As New HashSet(Of Form)
    Private WithEvents m_Timer As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal Answer As Func(Of Form, DialogResult) = Nothing)
        m_Answer = If(Answer, Function(D) DialogResult.OK)
        m_Timer.Start()
    End Sub

    ''' <summary>The caption and, for a message box, its message: "caption: message".</summary>
    Public Shared Function TextOf(ByVal Dialog As Form) As String
        Dim Message As FieldInfo = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return Dialog.Text & ": " & If(Message Is Nothing, "", CStr(Message.GetValue(Dialog)))
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Dialog.Modal AndAlso Dialog.Visible AndAlso m_Answered.Add(Dialog) Then
                Seen.Add(TextOf(Dialog))
                ' A dialog without the button asked for is closed, so a run that asks
                ' something else fails its test instead of waiting for ever.
                If Not Press(Dialog, m_Answer(Dialog).ToString()) Then Dialog.Close()
            End If
        Next
    End Sub

    Private Shared Function Press(ByVal Parent As Control, ByVal Text As String) As Boolean
        For Each C As Control In Parent.Controls
            If TypeOf C Is Button AndAlso C.Text.Replace("&", "") = Text Then
                CType(C, Button).PerformClick()
                Return True
            End If
            If Press(C, Text) Then Return True
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class
