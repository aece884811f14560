''' <summary>
''' Draggable object under the mouse: AssistLine, TwoPointInfo, DataPostion or an Int32 split index.
''' LastP is the position at selection; the new position is LastP plus the drag since mouse-down.
''' </summary>
Public Class SelectedObject
    Public Obj As Object
    ''' <summary>Index of the dragged point in PT.</summary>
    Public Index As Integer
    Public cur As Cursor
    ''' <summary>PT(index) for AssistBase, (CurrDataRow, 0) for DataPostion, (0, 0) for an Int32, whose value is added by the caller.</summary>
    Public LastP As PointF
    Sub New(ByVal obj As Object, ByVal index As Integer, ByVal cursor As Cursor)
        Me.Obj = obj
        Me.Index = index
        Me.cur = cursor
        If TypeOf obj Is Model.AssistBase Then
            LastP = DirectCast(obj, Model.AssistBase).PT(index)
        ElseIf TypeOf obj Is Model.DataPostion Then
            LastP = New PointF(DirectCast(obj, Model.DataPostion).CurrDataRow, 0)
        End If
    End Sub
End Class
