''' <summary>
''' Holds serializable analysis settings: Analy keeps two lists of AnalyItem, one typed TempZone and
''' one typed TempUp, and each item carries temperature and time bounds.
''' </summary>
<Serializable()>
Public Class Analy
    Public Property TempZone As New List(Of AnalyItem) '区间
    Public Property TempUp As New List(Of AnalyItem) '升温
    Sub New()
        Dim i As Integer = 0
        ' The loop body runs for i = 0, 1 and 2, so each list starts with exactly three items.
        Do
            Dim item As New AnalyItem(AnalyType.TempZone)
            TempZone.Add(item)

            Dim itemU As New AnalyItem(AnalyType.TempUp)
            TempUp.Add(itemU)

            i += 1
        Loop While i <= 2
    End Sub
End Class
<Serializable()>
Public Class AnalyItem
    Public Property Tp As AnalyType
    Public Property TempFrom As Decimal
    Public Property TempTo As Decimal
    Public Property TimeFrom As Decimal
    Public Property TimeTo As Decimal
    Public Sub New()
    End Sub
    Public Sub New(t As AnalyType)
        Me.Tp = t
    End Sub
End Class
