''' <summary>
''' Keeps the program's settings as string values under a registry key whose path is built from the
''' AssemblyInfo Company and Product. The hive passed to the constructor chooses which registry key
''' is opened. Enum-keyed default properties map each setting to a value name, then read or write it
''' through the shared open key. Calling MakeWriteable is needed before writing to the AllUsers key.
''' </summary>
Public Class Cache

  Private m_KeyName As String
  Private m_KeyObj As Microsoft.Win32.RegistryKey
  Private m_Hive As RegHive

  Public Enum Keys
    Field
    Separator
    InFolder
    OutFolder
    InLICFolder
    OutLICFolder
    RulesLIC
  End Enum
  Public Enum RegHive
    CurrentUser
    AllUsers
  End Enum

  Public Sub New(ByVal Hive As RegHive)

    Dim objAssemblyInfo As New AssemblyInfo()

    Me.m_KeyName = "Software\" & objAssemblyInfo.Company & "\" _
        & objAssemblyInfo.Product & "\"
    Me.m_Hive = Hive
    ' AllUsers opens the LocalMachine key read-only and leaves it Nothing if absent; the
    ' CurrentUser key is opened writable and created when missing.
    If Hive = RegHive.AllUsers Then
      ' Read-only
      Me.m_KeyObj = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Me.m_KeyName, False)
    Else
      Me.m_KeyObj = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Me.m_KeyName, True)
      If Me.m_KeyObj Is Nothing Then
        Me.m_KeyObj = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.m_KeyName)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Only AllUsers is reopened with write access, creating the key if needed. On any exception the
  ''' key becomes Nothing, so reads then return "" and writes are ignored. CurrentUser returns True
  ''' unchanged.
  ''' </summary>
  Public Function MakeWriteable() As Boolean

    If Me.m_Hive = RegHive.AllUsers Then
      If Not Me.m_KeyObj Is Nothing Then
        Me.m_KeyObj.Close()
      End If
      Try
        Me.m_KeyObj = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Me.m_KeyName, True)
        If Me.m_KeyObj Is Nothing Then
          Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Me.m_KeyName).Close()
          Me.m_KeyObj = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Me.m_KeyName, True)
        End If
      Catch ex As Exception
        Me.m_KeyObj = Nothing
        Return False
      End Try
    End If
    Return True
  End Function
  Public ReadOnly Property RegistryKey() As String
    Get
      Return Me.m_KeyName
    End Get
  End Property
  ''' <summary>
  ''' Indexed settings: Field accepts 1 to 4 and Separator 1 to 3. For example, Item(Keys.Field, 2)
  ''' uses value "Field2", while Item(Keys.Field, 5) or any other key gets "" and ignores writes.
  ''' </summary>
  Default Public Property Item(ByVal [Key] As Keys, ByVal N As Integer) As String
    Get
      Dim Name As String = Me.MakeName([Key], N)
      If Name Is Nothing Then Return ""
      Return Me.GetItem(Name)
    End Get
    Set(ByVal Value As String)
      Dim Name As String = Me.MakeName([Key], N)
      If Name Is Nothing Then Exit Property
      Call Me.SetItem(Name, Value)
    End Set
  End Property
  Default Public Property Item(ByVal [Key] As Keys) As String
    Get
      Dim Name As String = Me.MakeName(Key)
      If Name Is Nothing Then Return ""
      Return Me.GetItem(Name)
    End Get
    Set(ByVal Value As String)
      Dim Name As String = Me.MakeName(Key)
      If Name Is Nothing Then Exit Property
      Call Me.SetItem(Name, Value)
    End Set
  End Property

  Private Sub SetItem(ByVal Name As String, ByVal Value As Object)
    If Me.m_KeyObj Is Nothing Then Exit Sub
    Me.m_KeyObj.SetValue(Name, Value)
  End Sub
  Private Function GetItem(ByVal Name As String) As String
    If Me.m_KeyObj Is Nothing Then Return ""
    Dim V As String = CType(Me.m_KeyObj.GetValue(Name), String)
    ' A missing value reads back as Nothing and is returned as "".
    If V Is Nothing Then Return ""
    Return V
  End Function
  Public Sub DeleteItem(ByVal Name As String)
    If Me.m_KeyObj Is Nothing Then Exit Sub
    ' DeleteValue throws if the value does not exist or the key was opened read-only.
    Me.m_KeyObj.DeleteValue(Name)
  End Sub
  Private Function MakeName(ByVal Key As Keys, ByVal N As Integer) As String
    Select Case Key
      Case Keys.Field
        If N <= 0 OrElse N > 4 Then Return Nothing
        Return "Field" & CStr(N)
      Case Keys.Separator
        If N <= 0 OrElse N > 3 Then Return Nothing
        Return "Separator" & CStr(N)
      Case Else
        Return Nothing
    End Select
  End Function
  ''' <summary>
  ''' Single settings use the enum name as the value name; Field and Separator give Nothing here.
  ''' </summary>
  Private Function MakeName(ByVal Key As Keys) As String
    Select Case Key
      Case Keys.InFolder
        Return "InFolder"
      Case Keys.OutFolder
        Return "OutFolder"
      Case Keys.InLICFolder
        Return "InLICFolder"
      Case Keys.OutLICFolder
        Return "OutLICFolder"
      Case Keys.RulesLIC
        Return "RulesLIC"
      Case Else
        Return Nothing
    End Select
  End Function
End Class
