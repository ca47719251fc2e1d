''' <summary>The report jobs: view, export, the balance check, set up, and the Excel rules they rest on.</summary>
Module BaoCaoTests
    Public Sub ThuyetMinh_TaoBangNamTruocMotLan()
        Dim f As frmDanhSachBaoCao = MoForm()
        Dim sOut As String = ""
        ' Dropping the table first means the first pass starts without it, while the second pass
        ' runs against whatever the first one left behind.
        m_DataAccess.Excecute("drop table if exists BC_TongHop_NamTruoc")
        f.lstBaoCaoTaiChinh.SelectedIndex = 16
        For i As Integer = 1 To 2
            Bang("Hoàn tất !!!|", Chay(AddressOf f.btnIn.PerformClick, sOut))
            ' PrintPreview prints each row as its number, then each cell after a tab, so this
            ' match needs the cells "111", "100,000,000" and "93,000,000" side by side, and both
            ' passes must produce them.
            Dung(sOut.Contains("111" & vbTab & "100,000,000" & vbTab & "93,000,000"), sOut)
        Next
    End Sub

    Public Sub Xem_BangCanDoiKeToanNam()
        Dim f As frmDanhSachBaoCao = MoForm()
        Dim sOut As String = ""
        f.lstBaoCaoTaiChinh.SelectedIndex = 0
        Bang("Hoàn tất !!!|", Chay(AddressOf f.btnIn.PerformClick, sOut))
        Dung(sOut.Contains("Print preview: C:\temp\BC_CDKT_Nam.xls"), sOut)
        Dung(sOut.Contains("Công ty TNHH Thử Nghiệm"), sOut)
        Dung(sOut.Contains("0301234567"), sOut)
        Dung(sOut.Contains("Từ ngày 01/01/2024 đến ngày 31/12/2024"), sOut)
        Dung(sOut.Contains("131" & vbTab & "20,000,000" & vbTab & "0"), sOut)
        ' The two tabs after "Tổng cộng" mean there is an empty cell between the label and the
        ' first total.
        Dung(sOut.Contains("Tổng cộng" & vbTab & vbTab & "328,000,000" & vbTab & "328,000,000"), sOut)
        ' A template with two report and definition pairs: both reports are filled and previewed.
        Dim myBook As NPOI.HSSF.UserModel.HSSFWorkbook
        Using myFile As FileStream = File.OpenRead(f.txtFileExcelMau.Text)
            myBook = New NPOI.HSSF.UserModel.HSSFWorkbook(myFile)
        End Using
        ' CloneSheet appends each copy after the existing sheets, so the new file holds the two
        ' original sheets followed by their two copies.
        myBook.CloneSheet(0)
        myBook.CloneSheet(1)
        f.txtFileExcelMau.Text = Application.StartupPath & "\BC_HaiBaoCao.xls"
        Using myFile As FileStream = File.Create(f.txtFileExcelMau.Text)
            myBook.Write(myFile)
        End Using
        Bang("Hoàn tất !!!|", Chay(AddressOf f.btnIn.PerformClick, sOut))
        ' Splitting on the total line gives three pieces only when that line appears exactly twice
        ' in sOut, once for each previewed report.
        Bang(3, sOut.Split({"Tổng cộng" & vbTab & vbTab & "328,000,000" & vbTab & "328,000,000"}, StringSplitOptions.None).Length)
    End Sub

    Public Sub LapNgay_DenToKhaiThue()
        Dim f As frmDanhSachBaoCao = MoForm()
        Dim sOut As String = ""
        f.lstBaoCaoTaiChinh.SelectedIndex = 17
        ' A VB date literal is month/day/year, so this is 15 March; the report shows it day first,
        ' as 15/03/2025.
        f.dteNgayLap.Value = #3/15/2025#
        Bang("Hoàn tất !!!|", Chay(AddressOf f.btnIn.PerformClick, sOut))
        Dung(sOut.Contains("Lập ngày 15/03/2025"), sOut)
        Dung(sOut.Contains("Thuế TNDN (20%)" & vbTab & vbTab & "4,600,000"), sOut)
    End Sub

    Public Sub XuatExcel_KetQuaKinhDoanhNamTiengAnh()
        Dim f As frmDanhSachBaoCao = MoForm()
        Dim sOut As String = ""
        f.lstBaoCaoTaiChinh.SelectedIndex = 4
        f.radAnh.Checked = True
        f.chkKiemTraBangCanDoi.Checked = True
        Bang("Hoàn tất !!!|", Chay(AddressOf f.btnTongHop.PerformClick, sOut))
        Dung(sOut.Contains("Excel: C:\temp\BC_KQKD_Nam_Eng.xls") And Not sOut.Contains("Print preview"), sOut)
        ' Five accounts in rows 8 to 12, then the totals and the profit.
        Dim mySheet As Excel.Worksheet = New Excel.Application().Workbooks.Open("C:\temp\BC_KQKD_Nam_Eng.xls").Worksheets(1)
        Bang("INCOME STATEMENT", mySheet.Range("A4").Value2)
        Bang("811", mySheet.Range("B12").Value2)
        ' Value2 returns a numeric cell as a Double, which is why the expected values are written
        ' as 55000000.0; B12 compares equal to the String "811" only because that cell holds text.
        Bang(55000000.0, mySheet.Range("C13").Value2)
        Bang(32000000.0, mySheet.Range("D13").Value2)
        ' 23,000,000 is C13 minus D13: 55,000,000 - 32,000,000.
        Bang(23000000.0, mySheet.Range("C14").Value2)
    End Sub

    Public Sub XuatExcel_SoLieuKhongCanThiDung()
        Dim f As frmDanhSachBaoCao = MoForm()
        Dim sOut As String = ""
        f.lstBaoCaoTaiChinh.SelectedIndex = 2
        f.cboThang.Text = "6"
        f.chkKiemTraBangCanDoi.Checked = True
        Bang("Số liệu không cân.Vui lòng kiểm tra lại số liệu đã được kết chuyển phù hợp!!!|", Chay(AddressOf f.btnTongHop.PerformClick, sOut))
        ' An empty sOut means the failed balance check neither showed Excel nor printed a preview.
        Bang("", sOut)
    End Sub

    Public Sub DataAccess_KhongCoDongVaLoi()
        MoForm()
        Dung(m_DataAccess.Row("select * from BC_TongHop where Thang = 99") Is Nothing, "no row")
        Bang(30, m_DataAccess.Table("select * from BC_TongHop").Rows.Count)
        Try
            m_DataAccess.Excecute("select * from KhongCoBang")
            Throw New Exception("no error")
        Catch ex As SqlClient.SqlException
        End Try
    End Sub

    Public Sub ThietLap_MoFileMau()
        Dim f As frmDanhSachBaoCao = MoForm()
        Dim sOut As String = ""
        f.lstBaoCaoTaiChinh.SelectedIndex = 8
        Chay(AddressOf f.btnThietlap.PerformClick, sOut)
        ' Setup only shows the template, so the whole output is a single "Excel:" line for the one
        ' open workbook.
        Bang("Excel: " & f.txtFileExcelMau.Text & vbLf, sOut)
    End Sub

    Public Sub Excel_ChenSaoChepDongVaGiaTri()
        File.Copy(Application.StartupPath & "\BaoCaoTaiChinh\BC_KQKD_Nam.xls", "C:\temp\QuyTac.xls", True)
        Dim mySheet As Excel.Worksheet = New Excel.Application().Workbooks.Open("C:\temp\QuyTac.xls").Worksheets(1)
        ' Cells starts at (1, 1) and Item adds row - 1 and column - 1, so Item(8, 3) is C8.
        Bang(Nothing, mySheet.Cells.Item(8, 3).Value2)
        ' The apostrophe keeps "0111" as text; without it, Double.TryParse would store the number
        ' 111.
        mySheet.Range("B8").Value2 = "'0111"
        mySheet.Range("C8").Value2 = 5
        mySheet.Range("D8").Value2 = "=C8*2"
        ' The range moves down with its row; copy and paste bring the row back above it.
        Dim myRow As Excel.Range = mySheet.Rows(8)
        ' Rows 8 and below move down one and myRow now points at row 9, so the formula moves to D9
        ' and reads C9: 5 * 2 = 10.
        myRow.Insert(Excel.XlInsertShiftDirection.xlShiftDown, True)
        Bang(Nothing, mySheet.Range("C8").Value2)
        Bang(10.0, mySheet.Range("D9").Value2)
        Bang("Tổng cộng", mySheet.Range("A10").Value2)
        myRow.Copy()
        mySheet.Rows(8).Select()
        ' Paste copies row 9 into row 8 and shifts the formula up one row, so D8 becomes C8*2
        ' again.
        mySheet.Paste()
        Bang("0111", mySheet.Range("B8").Value2)
        ' The profit row's formula (=C9-D9) moved to row 11 with the rows it reads.
        mySheet.Range("C10").Value2 = "7"
        Dim sOut As String = ""
        Chay(Sub() mySheet.PrintPreview(), sOut)
        Dung(sOut.Contains("Lợi nhuận" & vbTab & vbTab & "7"), sOut)
        ' Every change is already in the file.
        Bang(10.0, New Excel.Application().Workbooks.Open("C:\temp\QuyTac.xls").Worksheets(1).Range("D8").Value2)
    End Sub
End Module
