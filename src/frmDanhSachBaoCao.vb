' Runs a Windows Forms screen where the user picks a financial report template from a list,
' chooses a reporting period and a language, and then views or generates the report from the
' chosen Excel file. Selecting a list item, or toggling the Vietnamese option, calls ChonBaoCao,
' which fills in the template path and checks the matching period option. Viewing or generating
' calls XemBaoCao. It first runs KiemTraTinhTrang to turn the period controls into the
' dteChonTuNgay and dteChonDenNgay fields, can run a balance check on the end date, and then
' passes both dates to TaoBaoCaoTuFileExcel. Load sets a day-first short date pattern on the
' thread and translates the controls before the user can act.
Imports GeneralObject
Public Class frmDanhSachBaoCao
    ''' <summary>
    ''' The trailing backslash lets ChonBaoCao append bare file names directly, so any new template
    ''' name must not start with a separator.
    ''' </summary>
    Private sThuMuc As String = Application.StartupPath & "\BaoCaoTaiChinh\"
    ''' <summary>
    ''' These two fields are written only by KiemTraTinhTrang and read by XemBaoCao, so they hold
    ''' the period from the most recent view or generate action.
    ''' </summary>
    Private dteChonTuNgay As Date
    Private dteChonDenNgay As Date

    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded apartment, which Windows Forms needs for
    ''' common dialogs such as the OpenFileDialog used by btnFileExcelMau.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmDanhSachBaoCao)
    End Sub

    ''' <summary>
    ''' Maps the selected list position, not its text, to a template file, so the list order must
    ''' stay in step with these cases. Indices 0 to 15 form four report families, each offered as
    ''' year, quarter, month and month-range variants. Indices 16 to 19 are standalone reports. The
    ''' English choice adds "_Eng" before the extension. For example, index 5 with English selected
    ''' gives sThuMuc &amp; "BC_KQKD_Quy_Eng.xls" and checks radQuy. An index outside 0 to 19,
    ''' including -1 when nothing is selected, leaves the path and period untouched.
    ''' </summary>
    Private Sub ChonBaoCao()
        Select Case lstBaoCaoTaiChinh.SelectedIndex
            Case 0
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_Nam.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_Nam_Eng.xls"
                End If
                ' Checking the period option here means KiemTraTinhTrang will derive the date
                ' range that fits this template, although the user can still change it afterwards.
                radNam.Checked = True
            Case 1
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_Quy.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_Quy_Eng.xls"
                End If
                radQuy.Checked = True
            Case 2
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_Thang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_Thang_Eng.xls"
                End If
                radThang.Checked = True
            Case 3
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_TuThang_DenThang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_CDKT_TuThang_DenThang_Eng.xls"
                End If
                radTuThang.Checked = True

            Case 4
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_Nam.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_Nam_Eng.xls"
                End If
                radNam.Checked = True
            Case 5
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_Quy.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_Quy_Eng.xls"
                End If
                radQuy.Checked = True
            Case 6
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_Thang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_Thang_Eng.xls"
                End If
                radThang.Checked = True

            Case 7
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_TuThang_DenThang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_KQKD_TuThang_DenThang_Eng.xls"
                End If
                radTuThang.Checked = True

            Case 8
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_Nam.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_Nam_Eng.xls"
                End If
                radNam.Checked = True
            Case 9
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_Quy.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_Quy_Eng.xls"
                End If
                radQuy.Checked = True
            Case 10
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_Thang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_Thang_Eng.xls"
                End If
                radThang.Checked = True

            Case 11
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_TuThang_DenThang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_TT_TuThang_DenThang_Eng.xls"
                End If
                radTuThang.Checked = True
            Case 12
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_Nam.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_Nam_Eng.xls"
                End If
                radNam.Checked = True
            Case 13
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_Quy.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_Quy_Eng.xls"
                End If
                radQuy.Checked = True
            Case 14
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_Thang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_Thang_Eng.xls"
                End If
                radThang.Checked = True

            Case 15
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_TuThang_DenThang.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_LCTT_GT_TuThang_DenThang_Eng.xls"
                End If
                radTuThang.Checked = True
            Case 16 ' Thuyet minh bao cao tai chinh
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_ThuyetminhBCTC.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_ThuyetminhBCTC_Eng.xls"
                End If
                radNam.Checked = True
            Case 17 ' To khai quyet toan thue TNDN
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_ToKhaiThueTNDN.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_ToKhaiThueTNDN_Eng.xls"
                End If
                radNam.Checked = True
            Case 18 ' To khai thue TNDN tam tinh
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_ToKhaiTNDNTamTinh.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_ToKhaiTNDNTamTinh_Eng.xls"
                End If
                radQuy.Checked = True
            Case 19 ' To khai thue TNDN
                If radTiengViet.Checked Then
                    txtFileExcelMau.Text = sThuMuc & "BC_ToKhaiTNDN.xls"
                Else
                    txtFileExcelMau.Text = sThuMuc & "BC_ToKhaiTNDN_Eng.xls"
                End If
                radNam.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Both SelectedIndexChanged and Click re-run the mapping. Clicking the already selected item
    ''' therefore restores its template path and period after the user has changed them by hand.
    ''' </summary>
    Private Sub lstBaoCaoTaiChinh_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstBaoCaoTaiChinh.SelectedIndexChanged
        Call ChonBaoCao()
    End Sub

    Private Sub lstBaoCaoTaiChinh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstBaoCaoTaiChinh.Click
        Call ChonBaoCao()
    End Sub

    Private Sub btnThoat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThoat.Click
        Me.Close()
    End Sub

    Private Sub lstBaoCaoTaiChinh_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBaoCaoTaiChinh.DoubleClick
        Call XemBaoCao()
    End Sub

    Private Sub lstBaoCaoTaiChinh_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstBaoCaoTaiChinh.KeyDown
        If e.KeyCode = Keys.Enter Then Call XemBaoCao()
    End Sub
    ''' <summary>
    ''' End stops the whole process at once, so closing this form exits the application rather than
    ''' returning to any caller.
    ''' </summary>
    Private Sub frmDanhSachBaoCao_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        wA = Nothing
        End
    End Sub

    Private Sub btnTongHop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTongHop.Click
        Call XemBaoCao(False)
    End Sub

    ''' <summary>
    ''' With the default True the report is only viewed. btnTongHop passes False to generate, and
    ''' only that path can run the balance check. KiemTraTinhTrang must run first, because the
    ''' balance check and the report both read the date fields it sets. When the check fails, a
    ''' message is shown and nothing is generated. Any exception is reported through Err.Description
    ''' instead of being rethrown.
    ''' </summary>
    Private Sub XemBaoCao(Optional ByVal blnChiXem As Boolean = True)
        Try
            Call KiemTraTinhTrang()
            If blnChiXem = False And chkKiemTraBangCanDoi.Checked = True Then
                ' The balance check uses only the period end date, dteChonDenNgay, and ignores the
                ' start date.
                If Not KiemTraBangCanDoi(dteChonDenNgay) Then
                    ThongBao("Số liệu không cân.Vui lòng kiểm tra lại số liệu đã được kết chuyển phù hợp!!!", MsgBoxStyle.Information, "Accounting System")
                    Return
                End If
            End If
            TaoBaoCaoTuFileExcel(txtFileExcelMau.Text, dteChonTuNgay, dteChonDenNgay, dteNgayLap.Value, ThamSoHethong, blnChiXem)
            ThongBao("Hoàn tất !!!", MsgBoxStyle.Information, "Accounting System")
        Catch ex As Exception
            ThongBao(Err.Description, MsgBoxStyle.Critical, "Accounting System")
        End Try
    End Sub

    ''' <summary>
    ''' Builds day-first date strings that match the dd/MM/yyyy pattern set in Load. If no period
    ''' option is checked, both fields keep their previous values, which are Date's default before
    ''' the first call.
    ''' </summary>
    Private Sub KiemTraTinhTrang()

        If radNam.Checked = True Then
            dteChonTuNgay = mFunction.NgayThang("1/1/" & NamlamViec.ToString)
            dteChonDenNgay = mFunction.NgayThang("31/12/" & NamlamViec.ToString)
        Else
            If radQuy.Checked = True Then 'Quy
                Select Case cboQuy.Text
                    Case "1"
                        dteChonTuNgay = mFunction.NgayThang("1/1/" & NamlamViec.ToString)
                        dteChonDenNgay = mFunction.NgayThang("31/3/" & NamlamViec.ToString)
                    Case "2"
                        dteChonTuNgay = mFunction.NgayThang("1/4/" & NamlamViec.ToString)
                        dteChonDenNgay = mFunction.NgayThang("30/6/" & NamlamViec.ToString)
                    Case "3"
                        dteChonTuNgay = mFunction.NgayThang("1/7/" & NamlamViec.ToString)
                        dteChonDenNgay = mFunction.NgayThang("30/9/" & NamlamViec.ToString)
                    ' Any quarter text other than "1", "2" or "3", including an empty box, falls
                    ' through to the fourth quarter, 1/10 to 31/12.
                    Case Else
                        dteChonTuNgay = mFunction.NgayThang("1/10/" & NamlamViec.ToString)
                        dteChonDenNgay = mFunction.NgayThang("31/12/" & NamlamViec.ToString)
                End Select
            ElseIf radThang.Checked = True Then 'Thang 
                ' For example, cboThang "4" in 2023 gives 1/4/2023, and the Case Else below gives
                ' 30/4/2023. February of 2024 ends on 29/2 and February of 2023 on 28/2.
                dteChonTuNgay = mFunction.NgayThang("1/" & cboThang.Text & "/" & NamlamViec.ToString)
                Select Case cboThang.Text
                    Case "1", "3", "5", "7", "8", "10", "12"
                        dteChonDenNgay = mFunction.NgayThang("31/" & cboThang.Text & "/" & NamlamViec.ToString)
                    Case "2" ' Thang 2
                        ' February gets 29 days in a Gregorian leap year.
                        If Date.IsLeapYear(NamlamViec) Then
                            dteChonDenNgay = mFunction.NgayThang("29/2/" & NamlamViec.ToString)
                        Else
                            dteChonDenNgay = mFunction.NgayThang("28/2/" & NamlamViec.ToString)
                        End If
                    Case Else
                        dteChonDenNgay = mFunction.NgayThang("30/" & cboThang.Text & "/" & NamlamViec.ToString)
                End Select
            ElseIf radTuThang.Checked = True Then ' Từ tháng - Đến tháng
                ' For a month range, DauThang and CuoiThang are applied to the two pickers, so
                ' only the month and year of each picked date are meant to matter.
                dteChonTuNgay = mFunction.DauThang(dteTuThang.Value)
                dteChonDenNgay = mFunction.CuoiThang(dteDenThang.Value)
            End If ' End radTuthang.Checked
        End If ' End radNam.Checked
    End Sub


    Private Sub frmDanhSachBaoCao_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetSystemInfo()
        Dim culture As System.Globalization.CultureInfo
        ' Builds a fresh CultureInfo from the current culture's name because that instance can be
        ' modified, while the one returned by CurrentCulture may be read-only. The original short
        ' date pattern is saved in sDinhDangNgay before it is overwritten.
        culture = New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.ToString())
        sDinhDangNgay = culture.DateTimeFormat.ShortDatePattern()
        culture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        System.Threading.Thread.CurrentThread.CurrentCulture = culture

        ' Sets the default template to the first list entry in Vietnamese, matching what
        ' ChonBaoCao would give for index 0.
        txtFileExcelMau.Text = sThuMuc & "BC_CDKT_Nam.xls"
        dteTuThang.Value = Now
        dteDenThang.Value = Now

        ' Loads translations from Language.xml in the startup folder for the language in sNgonNgu.
        ' It then rewrites the form's captions and the list items. Because ChonBaoCao works by
        ' index, translating the item text does not affect which template is chosen.
        mTuDien = New TuDien(System.Windows.Forms.Application.StartupPath & "\Language.xml", sNgonNgu)
        mTuDien.SetTuDienNgonNgu()
        mTuDien.ChuyenDoiNgonNgu(Me)
        mTuDien.ChuyenDoiNgonNgu_NoiDung(lstBaoCaoTaiChinh)


    End Sub

    Private Sub btnThietLap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThietlap.Click
        ' Opens whatever path is currently in the template box, including one the user picked by
        ' hand.
        MoFileExcel(txtFileExcelMau.Text)
    End Sub

    Private Sub btnFileExcelMau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileExcelMau.Click
        With openFile
            ' The browse dialog starts in sThuMucBaoCao, which is a separate folder from sThuMuc,
            ' where the built-in templates live.
            .InitialDirectory = sThuMucBaoCao
            .Filter = "*.xls|*.xls"
            ' Cancel leaves the current template path unchanged.
            If .ShowDialog() = DialogResult.OK Then
                txtFileExcelMau.Text = .FileName
            End If
        End With
    End Sub


    ''' <summary>
    ''' CheckedChanged fires when the option is checked and again when it is cleared, so switching
    ''' to either language re-applies the template mapping.
    ''' </summary>
    Private Sub radTiengViet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTiengViet.CheckedChanged
        Call ChonBaoCao()
    End Sub

    ''' <summary>
    ''' Printing uses the default view-only mode, so the balance check is never run from here.
    ''' </summary>
    Private Sub btnIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIn.Click
        Call XemBaoCao()
    End Sub
End Class
