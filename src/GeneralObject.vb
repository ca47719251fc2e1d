Namespace Global.GeneralObject
    Public Class TVButton
        Inherits Button
    End Class

    Public Class TVTextBox
        Inherits TextBox

        ''' <summary>False makes the text read-only.</summary>
        Public Property Editable As Boolean
            Get
                Return Not Me.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Me.ReadOnly = Not value
            End Set
        End Property
    End Class

    ''' <summary>Conversions of the values that cells, rows and settings hand over.</summary>
    Public Class GeneralFunction
        ''' <summary>"" for Nothing and DBNull.</summary>
        Public Function Chuoi(ByVal myValue As Object) As String
            If myValue Is Nothing OrElse IsDBNull(myValue) Then Return ""
            Return myValue.ToString()
        End Function

        ''' <summary>0 for an empty or non-numeric value.</summary>
        Public Function SoNguyen(ByVal myValue As Object) As Integer
            If Not IsNumeric(myValue) Then Return 0
            Return CInt(myValue)
        End Function

        Public Function SoThuc(ByVal myValue As Object) As Double
            If Not IsNumeric(myValue) Then Return 0
            Return CDbl(myValue)
        End Function

        ''' <summary>A date from day/month/year text such as "31/12/2024" or "1/2/2024".</summary>
        Public Function NgayThang(ByVal sNgay As String) As Date
            Return Date.ParseExact(sNgay, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A date written under the current culture, as mm/dd/yyyy for SQL and Excel.</summary>
        Public Function MDY(ByVal sNgay As String) As String
            Return Date.Parse(sNgay).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Function DauThang(ByVal dNgay As Date) As Date
            Return New Date(dNgay.Year, dNgay.Month, 1)
        End Function

        Public Function CuoiThang(ByVal dNgay As Date) As Date
            Return DauThang(dNgay).AddMonths(1).AddDays(-1)
        End Function
    End Class

    ''' <summary>
    ''' The dictionary: Language.xml holds each Vietnamese text (VN) with its English (EN). A text
    ''' with no entry, or any text before SetTuDienNgonNgu, stays as it is.
    ''' </summary>
    Public Class TuDien
        Private ReadOnly mFile As String
        Private ReadOnly mNgonNgu As String
        Private ReadOnly mTu As New Dictionary(Of String, String)

        Public Sub New(Optional ByVal sFile As String = "", Optional ByVal sNgonNgu As String = "VN")
            mFile = sFile
            mNgonNgu = sNgonNgu
        End Sub

        Public Sub SetTuDienNgonNgu()
            mTu.Clear()
            Dim myXml As New Xml.XmlDocument
            myXml.Load(mFile)
            For Each myTu As Xml.XmlElement In myXml.DocumentElement.ChildNodes
                mTu(myTu.GetAttribute("VN")) = myTu.GetAttribute(mNgonNgu)
            Next
        End Sub

        Public Function ChuyenDoi(ByVal sText As String) As String
            If sText IsNot Nothing AndAlso mTu.ContainsKey(sText) Then Return mTu(sText)
            Return sText
        End Function

        ''' <summary>Translates the control's text and those of all its controls, nested ones too.</summary>
        Public Sub ChuyenDoiNgonNgu(ByVal myControl As Control)
            If mTu.ContainsKey(myControl.Text) Then myControl.Text = mTu(myControl.Text)
            For Each myChild As Control In myControl.Controls
                ChuyenDoiNgonNgu(myChild)
            Next
        End Sub

        ''' <summary>Translates the list's items in place, in their order.</summary>
        Public Sub ChuyenDoiNgonNgu_NoiDung(ByVal myList As ListBox)
            For i As Integer = 0 To myList.Items.Count - 1
                myList.Items(i) = ChuyenDoi(myList.Items(i).ToString())
            Next
        End Sub
    End Class
End Namespace
