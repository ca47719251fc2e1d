Imports System.Reflection

''' <summary>
''' Runs each Public Sub of the modules whose names end in Tests, in the order they are written, and
''' prints "N passed, N failed". Run it under MONO_IOMAP=all from a folder that holds C:/temp.
''' </summary>
Module TroGiup
    <STAThread()> Sub Main(ByVal args As String())
        ' Thoat_KetThucChuongTrinh starts this program again to click Thoát.
        If args.Contains("thoat") Then
            MoForm().btnThoat.PerformClick()
            Environment.Exit(2)
        End If
        ' The tests start from the test ledger.
        GetSystemInfo()
        m_DataAccess.Excecute("drop table if exists BC_TongHop_NamTruoc, BC_TongHop, Sys_ThongTinKhachHang; " & File.ReadAllText(Application.StartupPath & "/schema.sql") & File.ReadAllText(Application.StartupPath & "/TestData.sql"))
        Dim iPassed, iFailed As Integer
        For Each myTest As MethodInfo In GetType(TroGiup).Assembly.GetTypes().Where(Function(t) t.Name.EndsWith("Tests")).SelectMany(Function(t) t.GetMethods(BindingFlags.Public Or BindingFlags.Static)).OrderBy(Function(m) m.MetadataToken)
            Try
                myTest.Invoke(Nothing, Nothing)
                iPassed += 1
                Console.WriteLine("PASS " & myTest.Name)
            Catch ex As TargetInvocationException
                iFailed += 1
                Console.WriteLine("FAIL " & myTest.Name & ": " & ex.InnerException.Message)
            End Try
        Next
        Console.WriteLine(iPassed & " passed, " & iFailed & " failed")
        Environment.Exit(If(iFailed = 0, 0, 1))
    End Sub

    ''' <summary>The window as the program opens it, after its Load.</summary>
    Function MoForm() As frmDanhSachBaoCao
        Dim f As New frmDanhSachBaoCao
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Runs a job and closes each message box or dialog that it shows (a dialog so closed is
    ''' cancelled). Returns the message boxes' texts, each followed by "|"; sOut gets what the job
    ''' printed (Excel's stand-in prints there).
    ''' </summary>
    Function Chay(ByVal myJob As Action, ByRef sOut As String) As String
        Dim sMessages As String = ""
        Dim myTimer As New Timer With {.Interval = 100}
        AddHandler myTimer.Tick, Sub()
                                     For Each myBox As Form In Application.OpenForms.Cast(Of Form).Where(Function(b) b.Modal).ToArray()
                                         Dim myText As FieldInfo = myBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                         If myText IsNot Nothing Then sMessages &= CStr(myText.GetValue(myBox)) & "|"
                                         myBox.Close()
                                     Next
                                 End Sub
        Dim myOut As New StringWriter, myConsole As TextWriter = Console.Out
        Console.SetOut(myOut)
        myTimer.Start()
        Try
            myJob()
        Finally
            myTimer.Stop()
            Console.SetOut(myConsole)
        End Try
        sOut = myOut.ToString()
        Return sMessages
    End Function

    ''' <summary>The period that KiemTraTinhTrang builds from the form's choices, as "dd/MM/yyyy-dd/MM/yyyy".</summary>
    Function KyBaoCao(ByVal f As frmDanhSachBaoCao) As String
        Dim myFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(frmDanhSachBaoCao).GetMethod("KiemTraTinhTrang", myFlags).Invoke(f, Nothing)
        Return CDate(GetType(frmDanhSachBaoCao).GetField("dteChonTuNgay", myFlags).GetValue(f)).ToString("dd/MM/yyyy") & "-" &
            CDate(GetType(frmDanhSachBaoCao).GetField("dteChonDenNgay", myFlags).GetValue(f)).ToString("dd/MM/yyyy")
    End Function

    Sub Bang(ByVal expected As Object, ByVal actual As Object)
        If Not Object.Equals(expected, actual) Then Throw New Exception("expected <" & CStr(expected) & "> but was <" & CStr(actual) & ">")
    End Sub

    Sub Dung(ByVal blnCondition As Boolean, ByVal sWhat As String)
        If Not blnCondition Then Throw New Exception(sWhat)
    End Sub
End Module
