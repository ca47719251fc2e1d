<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDanhSachBaoCao
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDanhSachBaoCao))
        Me.btnThoat = New GeneralObject.TVButton
        Me.openFile = New System.Windows.Forms.OpenFileDialog
        Me.lstBaoCaoTaiChinh = New System.Windows.Forms.ListBox
        Me.btnThietlap = New GeneralObject.TVButton
        Me.btnTongHop = New GeneralObject.TVButton
        Me.txtFileExcelMau = New GeneralObject.TVTextBox
        Me.btnFileExcelMau = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.dteNgayLap = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboThang = New System.Windows.Forms.ComboBox
        Me.grBaoCaotheoKy = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.dteDenThang = New System.Windows.Forms.DateTimePicker
        Me.dteTuThang = New System.Windows.Forms.DateTimePicker
        Me.radTuThang = New System.Windows.Forms.RadioButton
        Me.cboQuy = New System.Windows.Forms.ComboBox
        Me.radNam = New System.Windows.Forms.RadioButton
        Me.radQuy = New System.Windows.Forms.RadioButton
        Me.radThang = New System.Windows.Forms.RadioButton
        Me.radAnh = New System.Windows.Forms.RadioButton
        Me.radTiengViet = New System.Windows.Forms.RadioButton
        Me.btnIn = New GeneralObject.TVButton
        Me.chkKiemTraBangCanDoi = New System.Windows.Forms.CheckBox
        Me.grBaoCaotheoKy.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnThoat
        '
        Me.btnThoat.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnThoat.BackColor = System.Drawing.Color.FloralWhite
        Me.btnThoat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnThoat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnThoat.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnThoat.Image = CType(resources.GetObject("btnThoat.Image"), System.Drawing.Image)
        Me.btnThoat.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnThoat.Location = New System.Drawing.Point(576, 304)
        Me.btnThoat.Name = "btnThoat"
        Me.btnThoat.Size = New System.Drawing.Size(72, 24)
        Me.btnThoat.TabIndex = 16
        Me.btnThoat.Text = "&Thoát"
        Me.btnThoat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lstBaoCaoTaiChinh
        '
        Me.lstBaoCaoTaiChinh.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstBaoCaoTaiChinh.ItemHeight = 14
        Me.lstBaoCaoTaiChinh.Items.AddRange(New Object() {"Bảng cân đối kế toán (Năm)", "Bảng cân đối kế toán (Quý)", "Bảng cân đối kế toán (Tháng)", "Bảng cân đối kế toán (Từ Tháng - Đến Tháng)", "Kết quả hoạt động sản xuất kinh doanh (Năm)", "Kết quả hoạt động sản xuất kinh doanh (Quý)", "Kết quả hoạt động sản xuất kinh doanh (Tháng)", "Kết quả hoạt động sản xuất kinh doanh (Từ Tháng-Đến Tháng)", "Báo cáo LCTT trực tiếp (Năm)", "Báo cáo LCTT trực tiếp (Quý)", "Báo cáo LCTT trực tiếp (Tháng)", "Báo cáo LCTT trực tiếp (Từ Tháng-Đến Tháng)", "Báo cáo LCTT gián tiếp (Năm)", "Báo cáo LCTT gián tiếp (Quý)", "Báo cáo LCTT gián tiếp (Tháng)", "Báo cáo LCTT gián tiếp (Từ Tháng-Đến Tháng)", "Thuyết minh Báo cáo tài chính", "Tờ khai quyết toán thuế TNDN", "Tờ khai thuế TNDN tạm tính", "Tờ khai thuế TNDN"})
        Me.lstBaoCaoTaiChinh.Location = New System.Drawing.Point(0, 0)
        Me.lstBaoCaoTaiChinh.Name = "lstBaoCaoTaiChinh"
        Me.lstBaoCaoTaiChinh.Size = New System.Drawing.Size(360, 298)
        Me.lstBaoCaoTaiChinh.TabIndex = 0
        '
        'btnThietlap
        '
        Me.btnThietlap.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnThietlap.BackColor = System.Drawing.Color.FloralWhite
        Me.btnThietlap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnThietlap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnThietlap.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnThietlap.Image = CType(resources.GetObject("btnThietlap.Image"), System.Drawing.Image)
        Me.btnThietlap.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnThietlap.Location = New System.Drawing.Point(360, 304)
        Me.btnThietlap.Name = "btnThietlap"
        Me.btnThietlap.Size = New System.Drawing.Size(72, 24)
        Me.btnThietlap.TabIndex = 17
        Me.btnThietlap.Text = "Thiết lậ&p"
        Me.btnThietlap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTongHop
        '
        Me.btnTongHop.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnTongHop.BackColor = System.Drawing.Color.FloralWhite
        Me.btnTongHop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTongHop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTongHop.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnTongHop.Image = CType(resources.GetObject("btnTongHop.Image"), System.Drawing.Image)
        Me.btnTongHop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTongHop.Location = New System.Drawing.Point(504, 304)
        Me.btnTongHop.Name = "btnTongHop"
        Me.btnTongHop.Size = New System.Drawing.Size(72, 24)
        Me.btnTongHop.TabIndex = 15
        Me.btnTongHop.Text = "&Excel"
        Me.btnTongHop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFileExcelMau
        '
        Me.txtFileExcelMau.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtFileExcelMau.Editable = True
        Me.txtFileExcelMau.Enabled = False
        Me.txtFileExcelMau.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtFileExcelMau.Location = New System.Drawing.Point(80, 304)
        Me.txtFileExcelMau.Name = "txtFileExcelMau"
        Me.txtFileExcelMau.Size = New System.Drawing.Size(256, 21)
        Me.txtFileExcelMau.TabIndex = 1985
        Me.txtFileExcelMau.Text = ""
        '
        'btnFileExcelMau
        '
        Me.btnFileExcelMau.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnFileExcelMau.Location = New System.Drawing.Point(336, 304)
        Me.btnFileExcelMau.Name = "btnFileExcelMau"
        Me.btnFileExcelMau.Size = New System.Drawing.Size(24, 22)
        Me.btnFileExcelMau.TabIndex = 1986
        Me.btnFileExcelMau.Text = "..."
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 304)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 15)
        Me.Label1.TabIndex = 1987
        Me.Label1.Text = "File Excel mẫu:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dteNgayLap
        '
        Me.dteNgayLap.Checked = False
        Me.dteNgayLap.CustomFormat = "dd/MM/yyy"
        Me.dteNgayLap.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteNgayLap.Location = New System.Drawing.Point(432, 128)
        Me.dteNgayLap.Name = "dteNgayLap"
        Me.dteNgayLap.Size = New System.Drawing.Size(80, 20)
        Me.dteNgayLap.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(368, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 1990
        Me.Label8.Text = "Lập ngày:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboThang
        '
        Me.cboThang.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.cboThang.Location = New System.Drawing.Point(64, 24)
        Me.cboThang.Name = "cboThang"
        Me.cboThang.Size = New System.Drawing.Size(40, 21)
        Me.cboThang.TabIndex = 3
        Me.cboThang.Text = "1"
        '
        'grBaoCaotheoKy
        '
        Me.grBaoCaotheoKy.Controls.Add(Me.Label2)
        Me.grBaoCaotheoKy.Controls.Add(Me.dteDenThang)
        Me.grBaoCaotheoKy.Controls.Add(Me.dteTuThang)
        Me.grBaoCaotheoKy.Controls.Add(Me.radTuThang)
        Me.grBaoCaotheoKy.Controls.Add(Me.cboQuy)
        Me.grBaoCaotheoKy.Controls.Add(Me.radNam)
        Me.grBaoCaotheoKy.Controls.Add(Me.radQuy)
        Me.grBaoCaotheoKy.Controls.Add(Me.radThang)
        Me.grBaoCaotheoKy.Controls.Add(Me.cboThang)
        Me.grBaoCaotheoKy.Location = New System.Drawing.Point(368, 8)
        Me.grBaoCaotheoKy.Name = "grBaoCaotheoKy"
        Me.grBaoCaotheoKy.Size = New System.Drawing.Size(280, 88)
        Me.grBaoCaotheoKy.TabIndex = 1
        Me.grBaoCaotheoKy.TabStop = False
        Me.grBaoCaotheoKy.Text = "Chọn kỳ báo cáo"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(136, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 1992
        Me.Label2.Text = "Đến tháng:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dteDenThang
        '
        Me.dteDenThang.Checked = False
        Me.dteDenThang.CustomFormat = "MM/yyy"
        Me.dteDenThang.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteDenThang.Location = New System.Drawing.Point(200, 56)
        Me.dteDenThang.Name = "dteDenThang"
        Me.dteDenThang.Size = New System.Drawing.Size(64, 20)
        Me.dteDenThang.TabIndex = 1991
        '
        'dteTuThang
        '
        Me.dteTuThang.Checked = False
        Me.dteTuThang.CustomFormat = "MM/yyy"
        Me.dteTuThang.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteTuThang.Location = New System.Drawing.Point(72, 56)
        Me.dteTuThang.Name = "dteTuThang"
        Me.dteTuThang.Size = New System.Drawing.Size(64, 20)
        Me.dteTuThang.TabIndex = 15
        '
        'radTuThang
        '
        Me.radTuThang.Location = New System.Drawing.Point(8, 56)
        Me.radTuThang.Name = "radTuThang"
        Me.radTuThang.Size = New System.Drawing.Size(80, 17)
        Me.radTuThang.TabIndex = 7
        Me.radTuThang.Text = "Từ tháng:"
        '
        'cboQuy
        '
        Me.cboQuy.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cboQuy.Location = New System.Drawing.Point(160, 24)
        Me.cboQuy.Name = "cboQuy"
        Me.cboQuy.Size = New System.Drawing.Size(40, 21)
        Me.cboQuy.TabIndex = 5
        Me.cboQuy.Text = "1"
        '
        'radNam
        '
        Me.radNam.Location = New System.Drawing.Point(216, 24)
        Me.radNam.Name = "radNam"
        Me.radNam.Size = New System.Drawing.Size(48, 17)
        Me.radNam.TabIndex = 6
        Me.radNam.Text = "Năm"
        '
        'radQuy
        '
        Me.radQuy.Location = New System.Drawing.Point(120, 24)
        Me.radQuy.Name = "radQuy"
        Me.radQuy.Size = New System.Drawing.Size(48, 17)
        Me.radQuy.TabIndex = 4
        Me.radQuy.Text = "Quý"
        '
        'radThang
        '
        Me.radThang.Checked = True
        Me.radThang.Location = New System.Drawing.Point(8, 26)
        Me.radThang.Name = "radThang"
        Me.radThang.Size = New System.Drawing.Size(56, 17)
        Me.radThang.TabIndex = 2
        Me.radThang.TabStop = True
        Me.radThang.Text = "Tháng"
        '
        'radAnh
        '
        Me.radAnh.Location = New System.Drawing.Point(448, 104)
        Me.radAnh.Name = "radAnh"
        Me.radAnh.Size = New System.Drawing.Size(80, 17)
        Me.radAnh.TabIndex = 13
        Me.radAnh.Text = "Tiếng Anh"
        '
        'radTiengViet
        '
        Me.radTiengViet.Checked = True
        Me.radTiengViet.Location = New System.Drawing.Point(368, 104)
        Me.radTiengViet.Name = "radTiengViet"
        Me.radTiengViet.Size = New System.Drawing.Size(80, 16)
        Me.radTiengViet.TabIndex = 12
        Me.radTiengViet.TabStop = True
        Me.radTiengViet.Text = "Tiếng Việt"
        '
        'btnIn
        '
        Me.btnIn.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnIn.BackColor = System.Drawing.Color.FloralWhite
        Me.btnIn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIn.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnIn.Image = CType(resources.GetObject("btnIn.Image"), System.Drawing.Image)
        Me.btnIn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIn.Location = New System.Drawing.Point(432, 304)
        Me.btnIn.Name = "btnIn"
        Me.btnIn.Size = New System.Drawing.Size(72, 24)
        Me.btnIn.TabIndex = 1991
        Me.btnIn.Text = "&Xem"
        Me.btnIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkKiemTraBangCanDoi
        '
        Me.chkKiemTraBangCanDoi.Location = New System.Drawing.Point(376, 160)
        Me.chkKiemTraBangCanDoi.Name = "chkKiemTraBangCanDoi"
        Me.chkKiemTraBangCanDoi.Size = New System.Drawing.Size(136, 16)
        Me.chkKiemTraBangCanDoi.TabIndex = 1992
        Me.chkKiemTraBangCanDoi.Text = "Kiểm tra bảng cân đối"
        '
        'frmDanhSachBaoCao
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(650, 336)
        Me.Controls.Add(Me.chkKiemTraBangCanDoi)
        Me.Controls.Add(Me.btnIn)
        Me.Controls.Add(Me.radAnh)
        Me.Controls.Add(Me.radTiengViet)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFileExcelMau)
        Me.Controls.Add(Me.dteNgayLap)
        Me.Controls.Add(Me.btnFileExcelMau)
        Me.Controls.Add(Me.btnThietlap)
        Me.Controls.Add(Me.btnTongHop)
        Me.Controls.Add(Me.lstBaoCaoTaiChinh)
        Me.Controls.Add(Me.btnThoat)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.grBaoCaotheoKy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDanhSachBaoCao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grBaoCaotheoKy.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

    Friend WithEvents btnThoat As GeneralObject.TVButton
    Friend WithEvents openFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lstBaoCaoTaiChinh As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFileExcelMau As System.Windows.Forms.Button
    Friend WithEvents btnTongHop As GeneralObject.TVButton
    Friend WithEvents txtFileExcelMau As GeneralObject.TVTextBox
    Private components As System.ComponentModel.IContainer
    Friend WithEvents dteNgayLap As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboThang As System.Windows.Forms.ComboBox
    Friend WithEvents cboQuy As System.Windows.Forms.ComboBox
    Friend WithEvents radNam As System.Windows.Forms.RadioButton
    Friend WithEvents radQuy As System.Windows.Forms.RadioButton
    Friend WithEvents radThang As System.Windows.Forms.RadioButton
    Friend WithEvents btnThietlap As GeneralObject.TVButton
    Friend WithEvents radTiengViet As System.Windows.Forms.RadioButton
    Friend WithEvents radAnh As System.Windows.Forms.RadioButton
    Friend WithEvents grBaoCaotheoKy As System.Windows.Forms.GroupBox
    Friend WithEvents radTuThang As System.Windows.Forms.RadioButton
    Friend WithEvents dteTuThang As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dteDenThang As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnIn As GeneralObject.TVButton
    Friend WithEvents chkKiemTraBangCanDoi As System.Windows.Forms.CheckBox
End Class
