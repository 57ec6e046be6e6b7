''' <summary>
''' The drop-down that replaces an area's ChordLabel while a chord is chosen. Area and Index are the
''' area number, the same as its label's.
''' </summary>
Public Class ChordBox
    Inherits ComboBox

    Private bArea As Integer
    Private bIndex As Integer

    ''' <summary>
    ''' Mono reports a leave when the pointer goes onto the open list, and frmMain.ChordBox_MouseLeave
    ''' would hide the box under its own list. While the list is open the box keeps the pointer.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If DroppedDown Then Exit Sub
        MyBase.OnMouseLeave(e)
    End Sub

    Public Property Area() As Integer
        Get
            Area = bArea
        End Get
        Set(ByVal Value As Integer)
            bArea = Value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Index = bIndex
        End Get
        Set(ByVal Value As Integer)
            bIndex = Value
        End Set
    End Property
End Class
