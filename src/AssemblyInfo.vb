Imports System.Reflection

''' -------------------------------------------------------------------------
''' <summary>
'''   Provides various information about the executing assembly.
''' </summary>
''' -------------------------------------------------------------------------
Public Class AssemblyInfo

#Region "Member fields"

    Private myType As Type

#End Region

#Region "Constructor"

    Public Sub New()
        Me.myType = GetType(frmMain)
    End Sub

#End Region

#Region "Properties"

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   The name of the program's core assembly.
    ''' </summary>
    ''' <remarks>
    '''   This is the NAME WITHOUT EXTENSION and WITHOUT PATH of the assembly
    '''   that contains the main form.
    ''' </remarks>
    ''' -------------------------------------------------------------------------
    Public ReadOnly Property AsmName() As String
        Get
            Return Me.myType.Assembly.GetName().Name.ToString()
        End Get
    End Property

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   The full name.
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Public ReadOnly Property AsmFQName() As String
        Get
            Return Me.myType.Assembly.GetName().FullName.ToString()
        End Get
    End Property

    Public ReadOnly Property CodeBase() As String
        Get
            Return Me.myType.Assembly.CodeBase
        End Get
    End Property

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Assembly copyright
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Public ReadOnly Property Copyright() As String
        Get
            Dim attrib As Type = GetType(AssemblyCopyrightAttribute)
            Dim info() As Object = Me.myType.Assembly.GetCustomAttributes(attrib, False)
            Dim cpy As AssemblyCopyrightAttribute = CType(info(0), AssemblyCopyrightAttribute)
            Return cpy.Copyright
        End Get
    End Property

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Assembly company
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Public ReadOnly Property Company() As String
        Get
            Dim attrib As Type = GetType(AssemblyCompanyAttribute)
            Dim info() As Object = Me.myType.Assembly.GetCustomAttributes(attrib, False)
            Dim cpy As AssemblyCompanyAttribute = CType(info(0), AssemblyCompanyAttribute)
            Return cpy.Company
        End Get
    End Property

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Assembly description
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Public ReadOnly Property Description() As String
        Get
            Dim attrib As Type = GetType(AssemblyDescriptionAttribute)
            Dim info() As Object = Me.myType.Assembly.GetCustomAttributes(attrib, False)
            Dim cpy As AssemblyDescriptionAttribute = CType(info(0), AssemblyDescriptionAttribute)
            Return cpy.Description
        End Get
    End Property

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Assembly's Product info.
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Public ReadOnly Property Product() As String
        Get
            Dim attrib As Type = GetType(AssemblyProductAttribute)
            Dim info() As Object = Me.myType.Assembly.GetCustomAttributes(attrib, False)
            Dim cpy As AssemblyProductAttribute = CType(info(0), AssemblyProductAttribute)
            Return cpy.Product
        End Get
    End Property

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Assembly's title info.
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Public ReadOnly Property Title() As String
        Get
            Dim attrib As Type = GetType(AssemblyTitleAttribute)
            Dim info() As Object = Me.myType.Assembly.GetCustomAttributes(attrib, False)
            Dim cpy As AssemblyTitleAttribute = CType(info(0), AssemblyTitleAttribute)
            Return cpy.Title
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Dim s As String = Me.myType.Assembly.GetName.Version.ToString
            s = s.Substring(0, s.LastIndexOf("."))
            Return s
        End Get
    End Property
#End Region

End Class
