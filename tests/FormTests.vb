''' <summary>The window's jobs: start, pick a report, the period, FillListControl, exit.</summary>
Module FormTests
    ''' <summary>
    ''' Opening the form runs its Load, which must already have read the server and working year
    ''' from the config and the company name from the system parameters, filled the list with 20
    ''' reports and set the Vietnamese button captions.
    ''' </summary>
    Public Sub KhoiDong_DocConfigVaThongTinCongTy()
        Dim f As frmDanhSachBaoCao = MoForm()
        Bang("127.0.0.1", sSERVER)
        Bang(2024, NamlamViec)
        Bang("Công ty TNHH Thử Nghiệm", ThamSoHethong("TenCongTy"))
        Bang(20, f.lstBaoCaoTaiChinh.Items.Count)
        Bang("&Thoát", f.btnThoat.Text)
    End Sub

    Public Sub KhoiDong_NgonNguTiengAnh()
        Dim sConfig As String = Application.StartupPath & "/Config.ini"
        Dim sGoc As String = File.ReadAllText(sConfig)
        ' Switches the config to English, and the Finally puts the original text back. Tests share
        ' one process and run in written order, so later tests still start in Vietnamese.
        File.WriteAllText(sConfig, sGoc.Replace("NGONNGU=VN", "NGONNGU=EN"))
        Try
            Dim f As frmDanhSachBaoCao = MoForm()
            Bang("E&xit", f.btnThoat.Text)
            Bang("Year", f.radNam.Text)
            Bang("Balance sheet (Year)", f.lstBaoCaoTaiChinh.Items(0))
            Bang("Corporate income tax return", f.lstBaoCaoTaiChinh.Items(19))
            ' A phrase missing from the dictionary comes back unchanged.
            Bang("Không có trong từ điển", mTuDien.ChuyenDoi("Không có trong từ điển"))
        Finally
            File.WriteAllText(sConfig, sGoc)
        End Try
    End Sub

    Public Sub ChonBaoCao_MauVaKyMacDinh()
        Dim f As frmDanhSachBaoCao = MoForm()
        Dim sThuMuc As String = Application.StartupPath & "\BaoCaoTaiChinh\"
        ' Each case holds a list index, the template's base name and the period radio that picking
        ' it should check. For example, index 1 gives BC_CDKT_Quy.xls and checks radQuy.
        For Each myCase As Object() In {({1, "BC_CDKT_Quy", f.radQuy}), ({6, "BC_KQKD_Thang", f.radThang}), ({11, "BC_LCTT_TT_TuThang_DenThang", f.radTuThang}), ({16, "BC_ThuyetminhBCTC", f.radNam})}
            f.lstBaoCaoTaiChinh.SelectedIndex = myCase(0)
            Bang(sThuMuc & myCase(1) & ".xls", f.txtFileExcelMau.Text)
            Dung(myCase(2).Checked, myCase(1) & " period")
            f.radAnh.Checked = True
            Bang(sThuMuc & myCase(1) & "_Eng.xls", f.txtFileExcelMau.Text)
            ' Resets to Vietnamese so the next case's first check expects no _Eng suffix.
            f.radTiengViet.Checked = True
        Next
        ' Every item's template is there, in both languages.
        For i As Integer = 0 To 39
            ' Indexes 0 to 19 are checked in Vietnamese, and 20 to 39 in English on the same list
            ' index i Mod 20.
            f.radAnh.Checked = i > 19
            f.lstBaoCaoTaiChinh.SelectedIndex = i Mod 20
            Dung(File.Exists(f.txtFileExcelMau.Text), f.txtFileExcelMau.Text)
        Next
    End Sub

    Public Sub ChonFileMau_HuyGiuMauDangChon()
        Dim f As frmDanhSachBaoCao = MoForm()
        ' A template browsed to before; then another report is picked, and the dialog is cancelled.
        f.openFile.FileName = Application.StartupPath & "\BaoCaoTaiChinh\BC_CDKT_Quy.xls"
        f.lstBaoCaoTaiChinh.SelectedIndex = 4
        ' Chay's timer closes the open dialog, which cancels it.
        Chay(AddressOf f.btnFileExcelMau.PerformClick, "")
        Bang("*.xls|*.xls", f.openFile.Filter)
        ' After the cancel, the text holds the template of the report picked at index 4,
        ' BC_KQKD_Nam, not the file name set on the dialog beforehand.
        Bang(Application.StartupPath & "\BaoCaoTaiChinh\BC_KQKD_Nam.xls", f.txtFileExcelMau.Text)
    End Sub

    ''' <summary>
    ''' KyBaoCao runs the form's KiemTraTinhTrang and reads back the start and end dates it chose.
    ''' </summary>
    Public Sub KyBaoCao_NamQuyThangTuThang()
        Dim f As frmDanhSachBaoCao = MoForm()
        f.radNam.Checked = True
        Bang("01/01/2024-31/12/2024", KyBaoCao(f))
        f.radQuy.Checked = True
        f.cboQuy.Text = "3"
        Bang("01/07/2024-30/09/2024", KyBaoCao(f))
        f.radThang.Checked = True
        f.cboThang.Text = "4"
        Bang("01/04/2024-30/04/2024", KyBaoCao(f))
        f.radTuThang.Checked = True
        f.dteTuThang.Value = #3/15/2024#
        f.dteDenThang.Value = #5/10/2024#
        ' Days inside the months are dropped: 15/03 to 10/05 widens to whole months, 01/03 to
        ' 31/05.
        Bang("01/03/2024-31/05/2024", KyBaoCao(f))
    End Sub

    Public Sub KyBaoCao_ThangHaiTheoLichGregory()
        Dim f As frmDanhSachBaoCao = MoForm()
        f.radThang.Checked = True
        f.cboThang.Text = "2"
        ' Gregorian rule: 2100 is divisible by 100 but not 400, so it has 28 days; 2000 is
        ' divisible by 400, so it has 29.
        For Each myCase As Object() In {({2024, "29"}), ({2023, "28"}), ({2100, "28"}), ({2000, "29"})}
            ' NamlamViec is shared and stays at 2000 once this loop ends.
            NamlamViec = myCase(0)
            Bang("01/02/" & myCase(0) & "-" & myCase(1) & "/02/" & myCase(0), KyBaoCao(f))
        Next
    End Sub

    Public Sub FillListControl_CoVaKhongCoDongTrong()
        Dim myForm As New Form
        For Each blnDongTrong As Boolean In {False, True}
            Dim myCombo As New ComboBox, myTable As New DataTable
            ' On a form, the combo gets a binding context, so bound rows appear in Items.
            myForm.Controls.Add(myCombo)
            myTable.Columns.Add("TKID")
            myTable.Columns.Add("Ten")
            myTable.Rows.Add("111", "Tiền mặt")
            FillListControl(myCombo, myTable, "TKID", "Ten", blnDongTrong)
            ' With the blank row, an empty item comes first, giving a count of 2; the data row is
            ' always last.
            Bang(If(blnDongTrong, 2, 1), myCombo.Items.Count)
            Bang(If(blnDongTrong, "", "Tiền mặt"), myCombo.GetItemText(myCombo.Items(0)))
            Bang("Tiền mặt", myCombo.GetItemText(myCombo.Items(myCombo.Items.Count - 1)))
            myCombo.SelectedIndex = myCombo.Items.Count - 1
            Bang("111", myCombo.SelectedValue)
        Next
    End Sub

    Public Sub Thoat_KetThucChuongTrinh()
        ' Main, started with "thoat", clicks Thoát and exits with code 2 only if the click did not
        ' end the program. Exit code 0 within 60 seconds therefore means the button itself closed
        ' it.
        Dim myProcess As Process = Process.Start("mono", """" & Reflection.Assembly.GetExecutingAssembly().Location & """ thoat")
        Dung(myProcess.WaitForExit(60000) AndAlso myProcess.ExitCode = 0, "Thoát ends the program")
    End Sub

    Public Sub GeneralFunction_NgayVaGiaTriRong()
        MoForm()
        ' Dates are read day first: "1/2/2024" is 1 February.
        Bang(#2/1/2024#, mFunction.NgayThang("1/2/2024"))
        Bang(#12/31/2024#, mFunction.NgayThang("31/12/2024"))
        ' MDY reorders to month/day/year and drops the time.
        Bang("12/31/2024", mFunction.MDY(#12/31/2024 3:04:05 PM#.ToString))
        Bang(#2/29/2024#, mFunction.CuoiThang(#2/10/2024#))
        Bang(#2/28/2023#, mFunction.CuoiThang(#2/10/2023#))
        Bang(#12/1/2024#, mFunction.DauThang(#12/31/2024#))
        ' Nothing, DBNull and non-numeric text all give an empty string or zero.
        Bang("", mFunction.Chuoi(Nothing))
        Bang("", mFunction.Chuoi(DBNull.Value))
        Bang(0, mFunction.SoNguyen(""))
        Bang(0, mFunction.SoNguyen("abc"))
        Bang(12, mFunction.SoNguyen("12"))
        Bang(0.0, mFunction.SoThuc(DBNull.Value))
    End Sub
End Module
