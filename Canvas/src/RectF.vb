''' <summary>
''' Holds a float rectangle by its four edges. Heigth is Top minus Bottom, so Y grows upward. A new
''' one starts with Bottom 10000 and Top 0, and Clone copies all four edges.
''' </summary>
Friend Class RectF
    Public Left, Right, Top, Bottom As Single

    Public ReadOnly Property Width As Single
        Get
            Return Right - Left
        End Get
    End Property


    Public ReadOnly Property Heigth As Single
        Get
            Return Top - Bottom
        End Get
    End Property

    Public Sub New()
        Bottom = 10000
        Top = 0
    End Sub

    Public Function Clone() As RectF
        Dim v As New RectF
        v.Top = Top
        v.Right = Right
        v.Left = Left
        v.Bottom = Bottom
        Return v
    End Function

End Class
