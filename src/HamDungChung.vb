#Region "Imports libraries"
Imports Excel
Imports System.IO
#End Region

''' <summary>
''' Shared state and helpers for the accounting program: reading Config.ini into connection
''' settings, showing translated message boxes, binding tables to list controls, filling Excel
''' report templates from SQL data, and one balance check. GetSystemInfo must run before any report
''' or check, because it is the only code here that creates m_DataAccess and loads ThamSoHethong. A
''' report starts in TaoBaoCaoTuFileExcel, which copies the template to C:\temp and opens it in the
''' shared wA instance. It then calls XuatDuLieuExcelTheoSheet once per sheet pair, and that method
''' follows the definition sheet row by row, writing into the report sheet. The FUNCTION rows read
''' sDinhDangNgay, which nothing in this module assigns.
''' </summary>
Module HamDungChung
    ''' <summary>
    ''' Stays Nothing until GetSystemInfo builds it from cnStr; every query in this module goes
    ''' through it.
    ''' </summary>
    Public m_DataAccess As DataAccess.DataOperation
    Public mTuDien As New GeneralObject.TuDien(, "VN")
    Public mFunction As New GeneralObject.GeneralFunction

    Public NamlamViec As Integer
    Public ServerPath As String = ""
    Public sSERVER As String = ""
    Public sDatabase As String = ""
    Public sUID As String = ""
    Public sPWD As String = ""
    Public sThuMucBaoCao As String = ""
    Public sBackupFolder As String = ""
    Public sThuMucBaoCao_Excel As String = ""
    Public sNgonNgu As String = ""
    ''' <summary>
    ''' Only its first character matters: "M" (any case) makes FUNCTION rows write dates through
    ''' mFunction.MDY.
    ''' </summary>
    Public sDinhDangNgay As String
    Public cnStr As String = ""
    ''' <summary>
    ''' Holds the first row of Sys_ThongTinKhachHang, loaded at the end of GetSystemInfo.
    ''' </summary>
    Public ThamSoHethong As DataRow
    ''' <summary>
    ''' The one Excel instance that all generated reports open in, created when the module is first
    ''' used.
    ''' </summary>
    Public wA As New Excel.Application
    Public wB As Excel.Workbook

    ''' <summary>
    ''' Both the text and the title pass through mTuDien.ChuyenDoi, and the MsgBox result (for
    ''' example MsgBoxResult.Yes) goes back to the caller.
    ''' </summary>
    Public Function ThongBao(ByVal sText As String, ByVal Buttons As Microsoft.VisualBasic.MsgBoxStyle, Optional ByVal strTieuDe As String = "Accounting System") As Integer
        Return MsgBox(mTuDien.ChuyenDoi(sText), Buttons, mTuDien.ChuyenDoi(strTieuDe))
    End Function

    Public Sub FillListControl(ByRef myListControl As System.Windows.Forms.ListControl, ByVal myTable As DataTable, ByVal strDataValue As String, ByVal strDataText As String, Optional ByVal NewEmp As Boolean = False)
        ' The blank row goes into the caller's own table at index 0, so binding the same table
        ' twice with NewEmp adds two blank rows; both columns must accept "".
        If NewEmp Then
            Dim EmptyRow As DataRow = myTable.NewRow
            EmptyRow.Item(strDataValue) = ""
            EmptyRow.Item(strDataText) = ""
            myTable.Rows.InsertAt(EmptyRow, 0)
        End If

        ' The source is set before the member names, so the names are resolved against this table.
        myListControl.DataSource = myTable
        myListControl.ValueMember = strDataValue
        myListControl.DisplayMember = strDataText
    End Sub

    Public Sub GetSystemInfo()
        ' Uses fixed file number 1 and Config.ini in the startup folder; if the file is missing,
        ' this throws and none of the settings are set.
        FileOpen(1, System.Windows.Forms.Application.StartupPath & "\Config.ini", OpenMode.Input)
        Dim sLine, sNoiDung As String
        Dim intPos As Integer
        Do While Not EOF(1)
            sLine = LineInput(1)
            ' The line splits at the first "=", so "PWD=a=b" gives the key PWD and the value
            ' "a=b"; lines without "=" and unknown keys are skipped.
            intPos = InStr(1, sLine, "=")
            If intPos > 0 Then
                sNoiDung = sLine.Substring(0, intPos - 1)
                sLine = sLine.Substring(intPos)
                ' Only the key is upper-cased; values keep their spaces, and "SERVER =x" does not
                ' match because the key becomes "SERVER ".
                Select Case UCase(sNoiDung)
                    Case "SERVER" : sSERVER = sLine
                    Case "UID" : sUID = sLine
                    Case "PWD" : sPWD = sLine
                    Case "DATABASE" : sDatabase = sLine
                    Case "BAOCAO" : sThuMucBaoCao = sLine
                    Case "NGONNGU" : sNgonNgu = sLine
                    Case "NAMLAMVIEC" : NamlamViec = mFunction.SoNguyen(sLine)
                    Case "BACKUP" : sBackupFolder = sLine
                End Select
            End If
        Loop
        FileClose(1)
        ' Built after the file is closed; a key absent from the file leaves its part empty, e.g.
        ' "server=srv;uid=;pwd=;database=Ketoan".
        cnStr = "server=" & sSERVER & ";uid=" & sUID & ";pwd=" & sPWD & ";database=" & sDatabase
        m_DataAccess = New DataAccess.DataOperation(cnStr)
        ThamSoHethong = m_DataAccess.Row("Select * from Sys_ThongTinKhachHang")
    End Sub

    ''' <summary>
    ''' Opens the file in a new Excel instance separate from wA and shows it; no reference is kept.
    ''' </summary>
    Public Sub MoFileExcel(ByVal sExcelFile As String)
        Dim myApp As New Excel.Application
        Dim myBook As Excel.Workbook = myApp.Workbooks.Open(sExcelFile)
        myApp.Visible = True
    End Sub

    Public Sub TaoBaoCaoTuFileExcel(ByVal sTemplateFile As String, ByVal dTuNgay As Date, ByVal dDenNgay As Date, ByVal dNgayLap As Date, ByVal myKhachHang As DataRow, Optional ByVal blnChiXem As Boolean = True)
        ' Covers the folder creation, copy and open: any failure there only leaves myBook as
        ' Nothing, which is checked below.
        On Error Resume Next
        Dim sTempFile As String

        If Not Directory.Exists("C:\temp") Then Directory.CreateDirectory("C:\temp")
        ' Keeps only the file name, so "D:\Mau\BC01.xls" becomes "C:\temp\BC01.xls"; the copy
        ' overwrites an earlier run and the template itself is never edited.
        sTempFile = "C:\temp\" & sTemplateFile.Substring(sTemplateFile.LastIndexOf("\") + 1)
        File.Copy(sTemplateFile, sTempFile, True)

        Dim myBook As Excel.Workbook = wA.Workbooks.Open(sTempFile)
        ' With no workbook there is no report: the error goes on to the caller, which shows it.
        Dim myError As Exception = Err.GetException()
        ' Restores normal error handling, so exceptions from here on reach the caller.
        On Error GoTo 0
        If myBook Is Nothing Then Throw myError
        Dim i As Integer
        ' Sheets come in pairs: report sheet 2i-1, its definition sheet 2i.
        For i = 1 To myBook.Sheets.Count \ 2
            ' Integer division drops an unpaired last sheet: with 5 sheets only pairs (1,2) and
            ' (3,4) are filled.
            XuatDuLieuExcelTheoSheet(myBook, 2 * i - 1, dTuNgay, dDenNgay, dNgayLap, myKhachHang, blnChiXem)
        Next
    End Sub

    ''' <summary>
    ''' The wB parameter hides the module field. Definition columns: A kind, B cell or column
    ''' letter, C text/formula/column name/SQL, D start row, E format, F and G account prefixes.
    ''' DATA_* rows use the table from the latest SQL row above them on the same sheet.
    ''' </summary>
    Private Sub XuatDuLieuExcelTheoSheet(ByVal wB As Workbook, ByVal iReportSheet As Integer, ByVal dTuNgay As Date, ByVal dDenNgay As Date, ByVal dNgayLap As Date, ByVal myKhachHang As DataRow, Optional ByVal blnChiXem As Boolean = True)
        ' Errors are shown here rather than thrown, so the caller's loop goes on to the next sheet
        ' pair. The statement below makes the BC_TongHop_NamTruoc snapshot of Thang=0 rows only
        ' when that table does not exist yet.
        Try
            'Lay temp balance de sheet balance o dau nam
            m_DataAccess.Excecute("if not exists(Select * from sysobjects where name='BC_TongHop_NamTruoc') Select * into BC_TongHop_NamTruoc from BC_TongHop where Thang=0")

            'Du lieu se duoc dan o sheet iReportSheet. Neu data se dan vao sheet iReportSheet=1 (bat dau) se lay header cua tu sheet iReportSheet+1 khi can
            Dim wF As Excel.Worksheet = wB.Worksheets(iReportSheet + 1) 'Lay King doc du lieu
            Dim wS As Excel.Worksheet = wB.Worksheets(iReportSheet)
            wS.Select()
            wA.Visible = True
            Dim rIndexRow As Integer = 1
            Dim sDienGiai As String
            Dim sDienGiaiCell As String
            Dim sValue As String
            Dim sFormat As String
            Dim iSoDong, i, iExcelData As Integer
            Dim blnNextDataRow As Boolean = True
            Dim blnInserted As Boolean = False
            Dim myDataTable As DataTable
            Dim MyRange As Excel.Range
            Dim myRange2 As Excel.Range
            Dim myDataRow As DataRow

            ' The seed only lets the loop start; it ends after reading the first row whose column
            ' A is empty, which matches no case.
            sDienGiai = "Mau"
            With wF.Cells
                Do While sDienGiai <> ""
                    'Lay mo ta~ du lieu
                    sDienGiai = mFunction.Chuoi(.Item(rIndexRow, 1).Value2)

                    'Lay toa do tren file du lieu
                    sDienGiaiCell = mFunction.Chuoi(.Item(rIndexRow, 2).Value2)
                    'Lay cong thuc can tinh or ten Cot trong bang du lieu
                    sValue = mFunction.Chuoi(.Item(rIndexRow, 3).Value2)
                    'Lay so Dong phai chen du lieu vao
                    iSoDong = mFunction.SoNguyen(.Item(rIndexRow, 4).Value2)
                    'Kieu du lieu can set vao file excell
                    sFormat = mFunction.Chuoi(.Item(rIndexRow, 5).Value2)
                    ' Kinds are compared upper-cased; a kind not listed is skipped without error.
                    Select Case sDienGiai.ToUpper
                        Case "FUNCTION"
                            ' The date format decides between MDY and the default ToString text
                            ' for the three placeholders.
                            If sDinhDangNgay.Substring(0, 1).ToUpper = "M" Then
                                sValue = sValue.Replace("@TuNgay", mFunction.MDY(dTuNgay.ToString))
                                sValue = sValue.Replace("@DenNgay", mFunction.MDY(dDenNgay.ToString))
                                sValue = sValue.Replace("@NgayLap", mFunction.MDY(dNgayLap.ToString))
                            Else
                                sValue = sValue.Replace("@TuNgay", dTuNgay.ToString)
                                sValue = sValue.Replace("@DenNgay", dDenNgay.ToString)
                                sValue = sValue.Replace("@NgayLap", dNgayLap.ToString)
                            End If
                            ' Value rather than Value2 is used, so a result starting with "=" is
                            ' entered as a formula.
                            wS.Range(sDienGiaiCell).Value = sValue
                        Case "VALUE"
                            wS.Range(sDienGiaiCell).Value2 = sValue
                        Case "CUSTOMER"
                            've phan thong tin don vi
                            wS.Range(sDienGiaiCell).Value2 = myKhachHang.Item(sValue)
                        Case "SQL"
                            'Du lieu can thay the
                            '@TuNgay duoc thay the bang ngay bat dau
                            '@DenNgay duoc thay the bang ngay ket thuc
                            sValue = sValue.Replace("@TuNgay", mFunction.MDY(dTuNgay.ToString))
                            ' SQL dates always go through MDY, whatever sDinhDangNgay says, and
                            ' @NgayLap is not replaced here.
                            sValue = sValue.Replace("@DenNgay", mFunction.MDY(dDenNgay.ToString))
                            myDataTable = m_DataAccess.Table(sValue)

                        Case "DATA_DETAILS" 'Du lieu bung chi tiet (name:number)
                            'Thuc hien 1 lan de copy du lieu ra
                            If Not blnInserted Then
                                blnInserted = True
                                MyRange = wS.Rows(iSoDong)
                                ' Count-1 copies are inserted: with 4 rows and iSoDong 10, rows 10
                                ' to 13 end up formatted like the template row; 0 or 1 rows insert
                                ' nothing.
                                For i = 1 To myDataTable.Rows.Count - 1
                                    MyRange.Insert(XlInsertShiftDirection.xlShiftDown, True)
                                    MyRange.Copy()
                                    myRange2 = wS.Rows(iSoDong + i - 1)
                                    myRange2.Select()
                                    wS.Paste()
                                Next
                            End If

                            '---------------------------------------------------------------------
                            'Dien data vao nhung row vua dc ctreate
                            iExcelData = 0
                            If sValue.ToUpper = "COUNT" Then
                                For iExcelData = 0 To myDataTable.Rows.Count - 1
                                    ' Numbers rows from 1: with column "A" and iSoDong 10, A10=1
                                    ' and A11=2.
                                    wS.Range(sDienGiaiCell & mFunction.Chuoi(iExcelData + iSoDong)).Value2 = iExcelData + 1
                                Next
                            Else
                                'Determine TK, TKDoiUng User want to display
                                Dim sTKID, sTKDoiUngId As String
                                Dim fGet As Boolean
                                ' Prefix filters from columns F and G; when both are filled, only
                                ' TKID is tested.
                                sTKID = mFunction.Chuoi(.Item(rIndexRow, 6).Value2).Trim
                                sTKDoiUngId = mFunction.Chuoi(.Item(rIndexRow, 7).Value2).Trim
                                Select Case sFormat.ToUpper
                                    Case "TEXT"
                                        For Each myDataRow In myDataTable.Rows
                                            fGet = True
                                            If sTKID.Length > 0 Then
                                                ' InStr <> 1 means the value does not start with the
                                                ' prefix: with "111", TKID "1111" is kept and "2111"
                                                ' is skipped.
                                                If InStr(mFunction.Chuoi(myDataRow.Item("TKID")), sTKID) <> 1 Then fGet = False
                                            ElseIf sTKDoiUngId.Length > 0 Then
                                                If InStr(mFunction.Chuoi(myDataRow.Item("TKDoiUngID")), sTKDoiUngId) <> 1 Then fGet = False
                                            Else
                                                fGet = True
                                            End If
                                            ' The leading apostrophe makes Excel store text,
                                            ' keeping zeros such as "001".
                                            If fGet Then wS.Range(sDienGiaiCell & mFunction.Chuoi(iExcelData + iSoDong)).Value2 = "'" & mFunction.Chuoi(myDataRow.Item(sValue))
                                            ' Skipped rows still move the counter, so each cell
                                            ' stays on its table row and filtered rows are left
                                            ' blank.
                                            iExcelData = iExcelData + 1
                                        Next
                                    Case "NUMBER"
                                        For Each myDataRow In myDataTable.Rows
                                            fGet = True
                                            If sTKID.Length > 0 Then
                                                If InStr(mFunction.Chuoi(myDataRow.Item("TKID")), sTKID) <> 1 Then fGet = False
                                            ElseIf sTKDoiUngId.Length > 0 Then
                                                If InStr(mFunction.Chuoi(myDataRow.Item("TKDoiUngID")), sTKDoiUngId) <> 1 Then fGet = False
                                            Else
                                                fGet = True
                                            End If
                                            ' Numbers are converted with mFunction.SoThuc so Excel
                                            ' stores a number, not text.
                                            If fGet Then wS.Range(sDienGiaiCell & mFunction.Chuoi(iExcelData + iSoDong)).Value2 = mFunction.SoThuc(myDataRow.Item(sValue))
                                            iExcelData = iExcelData + 1
                                        Next
                                End Select
                            End If

                        Case "DATA_SUMMARY"
                            'Du lieu Tong
                            Select Case sFormat.ToUpper
                                Case "TEXT"
                                    ' Only the first table row is read, and column B holds a full
                                    ' cell address.
                                    wS.Range(sDienGiaiCell).Value2 = "'" & mFunction.Chuoi(myDataTable.Rows(0).Item(sValue))
                                Case "NUMBER"
                                    wS.Range(sDienGiaiCell).Value2 = myDataTable.Rows(0).Item(sValue)
                            End Select

                        Case "DATA_TOTAL"
                            'Ten cot se duoc lay tong
                            Dim dTotal As Double = 0
                            For Each myDataRow In myDataTable.Rows
                                dTotal += mFunction.SoThuc(myDataRow.Item(sValue))
                            Next
                            ' Lands on the last detail row: with iSoDong 10 and 4 rows, the sum of
                            ' all 4 rows, ignoring the F/G filters, goes to row 13.
                            wS.Range(sDienGiaiCell & mFunction.Chuoi(iSoDong + myDataTable.Rows.Count - 1)).Value2 = dTotal
                    End Select
                    rIndexRow += 1
                Loop
            End With

            If blnChiXem Then
                ' Opens a preview with changes disabled; nothing is printed or saved.
                wS.PrintPreview(False)
                ' The workbook closes once no report and definition pair follows this one.
                If iReportSheet + 3 > wB.Sheets.Count Then wB.Close(False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sums PhatSinh*NoCo per TKID for entries dated on or before dDenNgay, and keeps the nonzero
    ''' sums whose first TKID digit is above 4 (so "511" is kept and "331" is dropped).
    ''' </summary>
    Public Function KiemTraBangCanDoi(ByVal dDenNgay As Date) As Boolean
        Dim sSQL As String
        sSQL = "Select A.* from " & _
                "(Select sum(PhatSinh*NoCo) as SoDu,TKID from BC_Tonghop " & _
                " where datediff(d,NgayNhap,'" & mFunction.MDY(dDenNgay.ToString) & "')>=0 " & _
                "  group by TKID) A where SoDu<>0 and cast(left(TKID,1) as integer)>4"
        ' The result is the inverse of what m_DataAccess.KiemTraDuLieu returns for this query.
        Return Not m_DataAccess.KiemTraDuLieu(sSQL)
    End Function
End Module
