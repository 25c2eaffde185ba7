' Stand-in for the component CRSql80 (not available here): turns the markers of the component's SQL
' into plain SQL for MariaDB.
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Class CRSql
    Public Property CR_DBClasse As Short
    Public Property CR_DBEsquema As String
    Public ReadOnly Property CR_SQLGerado As String
    Public ReadOnly Property CR_MsgErro As String

    ' Markers: %n integer; #n number and @d date as the current culture writes them; $[text] string.
    ' Spaces may follow a marker. A number ends where the next marker's comma starts.
    Public Function CR_Traduz(ByVal pSQL As String, ByVal pFlag As Boolean) As Boolean
        Dim vCultura As CultureInfo = CultureInfo.CurrentCulture
        Dim vDecimal As String = Regex.Escape(vCultura.NumberFormat.NumberDecimalSeparator)
        Dim vMarcas As String = "\$\[([^\]]*)\]|%\s*(-?\d+)?|#\s*(-?\d+(?:" & vDecimal & "\d+)?(?:E[+-]?\d+)?)?|@\s*([^\s,)]*)|\$\["
        Dim vErro As String = ""
        Dim vSQL As String = Regex.Replace(pSQL, vMarcas,
            Function(m As Match) As String
                Dim vData As Date
                If m.Groups(1).Success Then Return "'" & m.Groups(1).Value.Replace("\", "\\").Replace("'", "''") & "'"
                If m.Groups(2).Success Then Return m.Groups(2).Value
                If m.Groups(3).Success Then Return Double.Parse(m.Groups(3).Value, NumberStyles.Float, vCultura).ToString("R", CultureInfo.InvariantCulture)
                If m.Value.StartsWith("@") AndAlso Date.TryParse(m.Groups(4).Value, vCultura, DateTimeStyles.None, vData) Then Return vData.ToString("\'yyyy-MM-dd\'", CultureInfo.InvariantCulture)
                vErro = "Valor inválido no comando SQL: " & m.Value
                Return m.Value
            End Function)
        _CR_MsgErro = vErro
        _CR_SQLGerado = vSQL
        Return vErro = ""
    End Function
End Class
