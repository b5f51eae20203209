' Stand-in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel), which no registry
' here serves and which needs Excel itself. It holds only the members that DalbeRio calls. A workbook
' is read for real through ExcelDataReader (.xls and .xlsx; numbers come back as Double, empty cells
' as Nothing) and its cells are kept in memory; Delete changes only that copy, nothing is written back.
Imports System.Collections.Generic
Imports System.IO
Imports ExcelDataReader

Public Class Application
    Public Property Visible As Boolean
    Public ReadOnly Property Workbooks As New Workbooks
    Public ReadOnly Property WorksheetFunction As New WorksheetFunction

    Public Sub Quit()
    End Sub

    ''' <summary>True when the first cell of the range holds text.</summary>
    Public Function IsText(ByVal Arg As Range) As Boolean
        Return TypeOf Arg.Cell(1, 1) Is String
    End Function
End Class

Public Class Workbooks
    Public Function Open(ByVal Filename As String) As Workbook
        Dim Book As New Workbook
        Using Stream As FileStream = File.Open(Filename, FileMode.Open, FileAccess.Read)
            Using Reader As IExcelDataReader = ExcelReaderFactory.CreateReader(Stream)
                Do
                    Dim Sheet As New Worksheet
                    While Reader.Read()
                        Dim Row(Reader.FieldCount - 1) As Object
                        For C As Integer = 0 To Reader.FieldCount - 1
                            Row(C) = Reader.GetValue(C)
                        Next
                        Sheet.Cells.Add(Row)
                    End While
                    Book.Sheets.Add(Sheet)
                Loop While Reader.NextResult()
            End Using
        End Using
        Return Book
    End Function
End Class

Public Class Workbook
    Public ReadOnly Property Sheets As New Sheets

    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
    End Sub
End Class

Public Class Sheets
    Private ReadOnly m_Sheets As New List(Of Worksheet)

    Friend Sub Add(ByVal Sheet As Worksheet)
        m_Sheets.Add(Sheet)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return m_Sheets.Count
        End Get
    End Property

    ''' <summary>Index is 1-based, as in Excel.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Object
        Get
            Return m_Sheets(CInt(Index) - 1)
        End Get
    End Property
End Class

Public Class Worksheet
    ''' <summary>The rows of cells as read, row 1 first.</summary>
    Friend ReadOnly Cells As New List(Of Object())

    ''' <summary>From A1 to the last row and column that hold a value.</summary>
    Public ReadOnly Property UsedRange As Range
        Get
            Dim LastRow, LastCol As Integer
            For R As Integer = 1 To Cells.Count
                For C As Integer = 1 To Cells(R - 1).Length
                    If Not IsEmpty(Cells(R - 1)(C - 1)) Then
                        LastRow = R
                        LastCol = Math.Max(LastCol, C)
                    End If
                Next
            Next
            Return New Range(Me, 1, LastRow, 1, LastCol)
        End Get
    End Property

    ''' <summary>Every row of the sheet; Rows(n) is row n.</summary>
    Public ReadOnly Property Rows As Range
        Get
            Return New Range(Me, 1, Cells.Count, 1, Integer.MaxValue)
        End Get
    End Property

    ''' <summary>One cell by its address, such as "B3".</summary>
    Public ReadOnly Property Range(ByVal Cell1 As String) As Range
        Get
            Dim Col As Integer = 0
            Dim I As Integer = 0
            While Char.IsLetter(Cell1(I))
                Col = Col * 26 + Asc(Char.ToUpper(Cell1(I))) - Asc("A"c) + 1
                I += 1
            End While
            Dim Row As Integer = CInt(Cell1.Substring(I))
            Return New Range(Me, Row, Row, Col, Col)
        End Get
    End Property

    Friend Shared Function IsEmpty(ByVal Value As Object) As Boolean
        Return Value Is Nothing OrElse (TypeOf Value Is String AndAlso CStr(Value).Length = 0)
    End Function
End Class

''' <summary>
''' A block of rows (and columns) of one worksheet. Its rows are counted from its first row, so
''' Rows(1) is the block's first row.
''' </summary>
Public Class Range
    Private ReadOnly m_Sheet As Worksheet
    Private ReadOnly m_FirstRow, m_LastRow, m_FirstCol, m_LastCol As Integer

    Friend Sub New(ByVal Sheet As Worksheet, ByVal FirstRow As Integer, ByVal LastRow As Integer, ByVal FirstCol As Integer, ByVal LastCol As Integer)
        m_Sheet = Sheet
        m_FirstRow = FirstRow
        m_LastRow = LastRow
        m_FirstCol = FirstCol
        m_LastCol = LastCol
    End Sub

    ''' <summary>The cell at row R and column C of this range, counted from 1; Nothing if empty.</summary>
    Friend Function Cell(ByVal R As Integer, ByVal C As Integer) As Object
        Dim SheetRow As Integer = m_FirstRow + R - 1
        Dim SheetCol As Integer = m_FirstCol + C - 1
        If SheetRow > m_Sheet.Cells.Count Then Return Nothing
        Dim Cells() As Object = m_Sheet.Cells(SheetRow - 1)
        If SheetCol > Cells.Length OrElse Worksheet.IsEmpty(Cells(SheetCol - 1)) Then Return Nothing
        Return Cells(SheetCol - 1)
    End Function

    ''' <summary>The cells as a two-dimensional array indexed from 1.</summary>
    Public ReadOnly Property Value As Object
        Get
            Dim V As Array = Array.CreateInstance(GetType(Object), New Integer() {Count, m_LastCol - m_FirstCol + 1}, New Integer() {1, 1})
            For R As Integer = 1 To V.GetLength(0)
                For C As Integer = 1 To V.GetLength(1)
                    V.SetValue(Cell(R, C), R, C)
                Next
            Next
            Return V
        End Get
    End Property

    Public ReadOnly Property Rows As Range
        Get
            Return Me
        End Get
    End Property

    ''' <summary>The number of rows.</summary>
    Public ReadOnly Property Count As Integer
        Get
            Return m_LastRow - m_FirstRow + 1
        End Get
    End Property

    ''' <summary>Row RowIndex of this range; the column is not used.</summary>
    Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
        Get
            Dim R As Integer = m_FirstRow + CInt(RowIndex) - 1
            Return New Range(m_Sheet, R, R, m_FirstCol, m_LastCol)
        End Get
    End Property

    ''' <summary>The sheet row number of the first row.</summary>
    Public ReadOnly Property Row As Integer
        Get
            Return m_FirstRow
        End Get
    End Property

    ''' <summary>Takes this range's rows out of the sheet; the rows below move up.</summary>
    Public Sub Delete()
        Dim N As Integer = Math.Min(m_LastRow, m_Sheet.Cells.Count) - m_FirstRow + 1
        If N > 0 Then m_Sheet.Cells.RemoveRange(m_FirstRow - 1, N)
    End Sub

    ''' <summary>The number of non-empty cells.</summary>
    Friend Function CountA() As Integer
        Dim N As Integer = 0
        For R As Integer = m_FirstRow To Math.Min(m_LastRow, m_Sheet.Cells.Count)
            Dim Cells() As Object = m_Sheet.Cells(R - 1)
            For C As Integer = m_FirstCol To Math.Min(m_LastCol, Cells.Length)
                If Not Worksheet.IsEmpty(Cells(C - 1)) Then N += 1
            Next
        Next
        Return N
    End Function
End Class

Public Class WorksheetFunction
    Public Function CountA(ByVal Arg1 As Range) As Double
        Return Arg1.CountA()
    End Function
End Class
