' Stand-in for the VB6 migration runtime VBLibrary (not available here): VB6's functions as the
' migrated code calls them, and the attributes it is marked with.
Public Module VB6Methods
    Public Sub DoEvents6()
        Application.DoEvents()
    End Sub

    ' VB6's Unload: QueryUnload with UnloadMode 1 (from code), then Unload, then the form closes.
    Public Sub Unload6(ByVal Form As VB6Form)
        Form.UnloadMode = 1
        Form.Close()
    End Sub

    Public Function Len6(ByVal Expression As Object) As Integer
        If VB6VariantMethods.IsNull6(Expression) Then Return 0
        Return Len(CStr(Expression))
    End Function

    Public Function IsDate6(ByVal Expression As Object) As Boolean
        Return IsDate(Expression)
    End Function

    Public Function DateDiff6(ByVal Interval As String, ByVal Date1 As Object, ByVal Date2 As Object, ByVal DayOfWeek As FirstDayOfWeek, ByVal WeekOfYear As FirstWeekOfYear) As Long
        Return DateDiff(Interval, CDate(Date1), CDate(Date2), DayOfWeek, WeekOfYear)
    End Function

    ' VB6's Format: no format gives the value as text; in a date format mm is the month.
    Public Function Format6(ByVal Expression As Object, ByVal Style As String, ByVal DayOfWeek As Integer, ByVal WeekOfYear As Integer) As String
        If String.IsNullOrEmpty(Style) Then Return CStr(Expression)
        If IsDate(Expression) Then
            If InStr(Style, "h") = 0 Then Style = Style.Replace("m", "M")
            Return Format(CDate(Expression), Style)
        End If
        Return Format(Expression, Style)
    End Function
End Module

Public Module VB6VariantMethods
    Public Function IsNull6(ByVal Expression As Object) As Boolean
        Return Expression Is Nothing OrElse TypeOf Expression Is DBNull
    End Function
End Module

<AttributeUsage(AttributeTargets.Class)>
Public Class VB6ObjectAttribute
    Inherits Attribute

    Public ReadOnly ProgId As String

    Public Sub New(ByVal ProgId As String)
        Me.ProgId = ProgId
    End Sub
End Class

<AttributeUsage(AttributeTargets.Class)>
Public Class VB6AnnotationAttribute
    Inherits Attribute

    Public Property GlobalClass As Boolean
End Class
