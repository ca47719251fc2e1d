' Stand-in for Microsoft Excel's COM object model, which is not on this machine. It holds only the
' members that HamDungChung calls and does their work on the real .xls file through NPOI: every
' change is written back to the workbook's file at once, Visible lists the open files and
' PrintPreview prints the sheet's cells as text on standard output.

Public Enum XlInsertShiftDirection
    xlShiftDown = -4121
End Enum

Public Class Application
    Public ReadOnly Workbooks As New Workbooks

    ''' <summary>Showing Excel names each open workbook's file on standard output.</summary>
    Public WriteOnly Property Visible As Boolean
        Set(ByVal value As Boolean)
            If value Then
                For Each myBook As Workbook In Workbooks.OpenBooks
                    Console.WriteLine("Excel: " & myBook.Path)
                Next
            End If
        End Set
    End Property
End Class

Public Class Workbooks
    Friend ReadOnly OpenBooks As New List(Of Workbook)

    Public Function Open(ByVal sPath As String) As Workbook
        Dim myBook As New Workbook(Me, sPath)
        OpenBooks.Add(myBook)
        Return myBook
    End Function
End Class

Public Class Workbook
    Friend ReadOnly Path As String
    Friend ReadOnly Book As HSSFWorkbook
    Private ReadOnly mWorkbooks As Workbooks
    Public ReadOnly Sheets As New List(Of Worksheet)

    Friend Sub New(ByVal myWorkbooks As Workbooks, ByVal sPath As String)
        mWorkbooks = myWorkbooks
        Path = sPath
        Using fs As New FileStream(sPath, FileMode.Open, FileAccess.Read)
            Book = New HSSFWorkbook(fs)
        End Using
        For i As Integer = 0 To Book.NumberOfSheets - 1
            Sheets.Add(New Worksheet(Me, Book.GetSheetAt(i)))
        Next
    End Sub

    ''' <summary>1-based, as in Excel; a closed workbook's sheets can no longer be reached.</summary>
    Public ReadOnly Property Worksheets(ByVal iIndex As Integer) As Worksheet
        Get
            If Not mWorkbooks.OpenBooks.Contains(Me) Then Throw New InvalidOperationException("The workbook is closed.")
            Return Sheets(iIndex - 1)
        End Get
    End Property

    ''' <summary>Every change is already in the file, so saveChanges has nothing left to do.</summary>
    Public Sub Close(Optional ByVal saveChanges As Object = Nothing)
        mWorkbooks.OpenBooks.Remove(Me)
        Book.Close()
    End Sub

    Friend Sub Save()
        Using fs As New FileStream(Path, FileMode.Create, FileAccess.Write)
            Book.Write(fs)
        End Using
    End Sub
End Class

Public Class Worksheet
    Friend ReadOnly Workbook As Workbook
    Friend ReadOnly Sheet As ISheet
    Friend Selection As Range

    Friend Sub New(ByVal myBook As Workbook, ByVal mySheet As ISheet)
        Workbook = myBook
        Sheet = mySheet
    End Sub

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1)
        End Get
    End Property

    ''' <summary>One cell by its address, such as "B5".</summary>
    Public Function Range(ByVal sAddress As String) As Range
        Dim myCell As New NPOI.SS.Util.CellReference(sAddress)
        Return New Range(Me, myCell.Row + 1, myCell.Col + 1)
    End Function

    ''' <summary>A whole row: column 0.</summary>
    Public Function Rows(ByVal iRow As Integer) As Range
        Return New Range(Me, iRow, 0)
    End Function

    Public Sub [Select]()
        Workbook.Book.SetActiveSheet(Workbook.Book.GetSheetIndex(Sheet))
    End Sub

    ''' <summary>Pastes the copied row into the selected row: values, formulas and formats.</summary>
    Public Sub Paste()
        Dim myCopy As Global.Excel.Range = Global.Excel.Range.Clipboard
        Dim mySource As IRow = myCopy.Worksheet.Sheet.GetRow(myCopy.Row - 1)
        If mySource Is Nothing Then Return
        Dim myTarget As IRow = If(Sheet.GetRow(Selection.Row - 1), Sheet.CreateRow(Selection.Row - 1))
        Dim iSheet As Integer = Workbook.Book.GetSheetIndex(Sheet)
        Dim myShifter = NPOI.SS.Formula.FormulaShifter.CreateForRowCopy(iSheet, Sheet.SheetName, mySource.RowNum, mySource.RowNum, myTarget.RowNum - mySource.RowNum, NPOI.SS.SpreadsheetVersion.EXCEL97)
        myTarget.Height = mySource.Height
        For Each mySourceCell As ICell In mySource
            Dim myCell As ICell = myTarget.CreateCell(mySourceCell.ColumnIndex)
            myCell.CellStyle = mySourceCell.CellStyle
            Select Case mySourceCell.CellType
                Case CellType.Formula
                    Dim ptgs = NPOI.HSSF.Model.HSSFFormulaParser.Parse(mySourceCell.CellFormula, Workbook.Book, NPOI.SS.Formula.FormulaType.Cell, iSheet)
                    myShifter.AdjustFormula(ptgs, iSheet)
                    myCell.SetCellFormula(NPOI.HSSF.Model.HSSFFormulaParser.ToFormulaString(Workbook.Book, ptgs))
                Case CellType.Numeric
                    myCell.SetCellValue(mySourceCell.NumericCellValue)
                Case CellType.String
                    myCell.SetCellValue(mySourceCell.RichStringCellValue)
                Case CellType.Boolean
                    myCell.SetCellValue(mySourceCell.BooleanCellValue)
            End Select
        Next
        Workbook.Save()
    End Sub

    ''' <summary>Prints the sheet's used cells as text rows, formulas as their computed values.</summary>
    Public Sub PrintPreview(Optional ByVal EnableChanges As Object = Nothing)
        Dim myEvaluator As New HSSFFormulaEvaluator(Workbook.Book)
        Dim myFormatter As New DataFormatter()
        Console.WriteLine("Print preview: " & Workbook.Path & " [" & Sheet.SheetName & "]")
        For iRow As Integer = Sheet.FirstRowNum To Sheet.LastRowNum
            Dim myRow As IRow = Sheet.GetRow(iRow)
            If myRow Is Nothing Then Continue For
            Dim sLine As String = ""
            For iColumn As Integer = 0 To myRow.LastCellNum - 1
                sLine &= vbTab & myFormatter.FormatCellValue(myRow.GetCell(iColumn), myEvaluator)
            Next
            Console.WriteLine((myRow.RowNum + 1).ToString & sLine)
        Next
    End Sub
End Class

''' <summary>One cell (row and column from 1), or a whole row when the column is 0.</summary>
Public Class Range
    ''' <summary>What Copy put on the clipboard, for the sheet's Paste.</summary>
    Friend Shared Clipboard As Range
    Friend ReadOnly Worksheet As Worksheet
    Friend Row As Integer
    Private ReadOnly mColumn As Integer

    Friend Sub New(ByVal mySheet As Worksheet, ByVal iRow As Integer, ByVal iColumn As Integer)
        Worksheet = mySheet
        Row = iRow
        mColumn = iColumn
    End Sub

    ''' <summary>The cell at row, column counted from this range's top left cell.</summary>
    Public Function Item(ByVal iRow As Integer, ByVal iColumn As Integer) As Range
        Return New Range(Worksheet, Row + iRow - 1, mColumn + iColumn - 1)
    End Function

    Public Property Value As Object
        Get
            Return Value2
        End Get
        Set(ByVal value As Object)
            Value2 = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing for an empty cell, a Double for a number, a String for text. Text that starts with
    ''' "=" is a formula, a leading apostrophe marks text, and other text that reads as a number
    ''' becomes one unless the cell's format is text (@), as in Excel.
    ''' </summary>
    Public Property Value2 As Object
        Get
            Dim myRow As IRow = Worksheet.Sheet.GetRow(Row - 1)
            Dim myCell As ICell = If(myRow Is Nothing, Nothing, myRow.GetCell(mColumn - 1))
            If myCell Is Nothing Then Return Nothing
            Dim myValue As CellValue = New HSSFFormulaEvaluator(Worksheet.Workbook.Book).Evaluate(myCell)
            If myValue Is Nothing Then Return Nothing
            Select Case myValue.CellType
                Case CellType.Numeric : Return myValue.NumberValue
                Case CellType.String : Return myValue.StringValue
                Case CellType.Boolean : Return myValue.BooleanValue
            End Select
            Return Nothing
        End Get
        Set(ByVal value As Object)
            Dim myRow As IRow = If(Worksheet.Sheet.GetRow(Row - 1), Worksheet.Sheet.CreateRow(Row - 1))
            Dim myCell As ICell = If(myRow.GetCell(mColumn - 1), myRow.CreateCell(mColumn - 1))
            Dim dNumber As Double
            If value Is Nothing OrElse IsDBNull(value) Then
                myRow.RemoveCell(myCell)
            ElseIf TypeOf value IsNot String Then
                myCell.SetCellValue(CDbl(value))
            ElseIf value.StartsWith("=") Then
                myCell.SetCellFormula(value.Substring(1))
            ElseIf value.StartsWith("'") Then
                myCell.SetCellValue(CStr(value).Substring(1))
            ElseIf myCell.CellStyle.GetDataFormatString() <> "@" AndAlso Double.TryParse(value, dNumber) Then
                myCell.SetCellValue(dNumber)
            Else
                myCell.SetCellValue(CStr(value))
            End If
            Worksheet.Workbook.Save()
        End Set
    End Property

    ''' <summary>Inserts a row above this one; this range then refers to the row that moved down.</summary>
    Public Sub Insert(ByVal Shift As XlInsertShiftDirection, Optional ByVal CopyOrigin As Object = Nothing)
        Dim mySheet As ISheet = Worksheet.Sheet
        If Row - 1 <= mySheet.LastRowNum Then mySheet.ShiftRows(Row - 1, mySheet.LastRowNum, 1, True, False)
        Row += 1
        Worksheet.Workbook.Save()
    End Sub

    Public Sub Copy()
        Clipboard = Me
    End Sub

    Public Sub [Select]()
        Worksheet.Selection = Me
    End Sub
End Class
