''' <summary>
''' The chord name shown above one area. Tag holds the position of ChordIndex in the chord box's
''' items (its SelectedIndex), 0 for none.
''' </summary>
Public Class ChordLabel
    Inherits Label

    Private lArea As Integer
    Private lBar As Integer
    Private lBeat As Integer
    Private lCheckForeColor As Color
    Private lChordIndex As Integer
    Private lDefaultLeft As Integer
    Private lDefaultWidth As Integer
    Private lEnabledChordBox As Boolean
    Private lHalfCadence As Boolean
    Private lIndex As Integer
    Private lLocked As Boolean
    Private lSteps As Integer

    Public Sub New()
        lCheckForeColor = Color.Black
        Tag = 0
    End Sub

    ''' <summary>
    ''' Mono reports a leave when the label is hidden and shown again under the pointer (as
    ''' frmMain.ChordLabel_MouseEnter does), and its MouseLeave handler then hides and shows it again,
    ''' without end. A leave while the shown label still holds the pointer is no leave.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If Visible And ClientRectangle.Contains(PointToClient(MousePosition)) Then Exit Sub
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Area number; the label is colChordLabel(Area).
    ''' </summary>
    Public Property Area() As Integer
        Get
            Area = lArea
        End Get
        Set(ByVal Value As Integer)
            lArea = Value
        End Set
    End Property

    Public Property Bar() As Integer
        Get
            Bar = lBar
        End Get
        Set(ByVal Value As Integer)
            lBar = Value
        End Set
    End Property

    Public Property Beat() As Integer
        Get
            Beat = lBeat
        End Get
        Set(ByVal Value As Integer)
            lBeat = Value
        End Set
    End Property

    ''' <summary>
    ''' Colour of the last chord check (Black or Magenta), put back by MouseLeave.
    ''' </summary>
    Public Property CheckForeColor() As Color
        Get
            CheckForeColor = lCheckForeColor
        End Get
        Set(ByVal Value As Color)
            lCheckForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The chosen chord (Chord.Index), 0 for none.
    ''' </summary>
    Public Property ChordIndex() As Integer
        Get
            ChordIndex = lChordIndex
        End Get
        Set(ByVal Value As Integer)
            lChordIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Left and Width when not hovered; MouseEnter widens the label and MouseLeave restores these.
    ''' </summary>
    Public Property DefaultLeft() As Integer
        Get
            DefaultLeft = lDefaultLeft
        End Get
        Set(ByVal Value As Integer)
            lDefaultLeft = Value
        End Set
    End Property

    Public Property DefaultWidth() As Integer
        Get
            DefaultWidth = lDefaultWidth
        End Get
        Set(ByVal Value As Integer)
            lDefaultWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' False: the area takes no chord and no note.
    ''' </summary>
    Public Property EnabledChordBox() As Boolean
        Get
            EnabledChordBox = lEnabledChordBox
        End Get
        Set(ByVal Value As Boolean)
            lEnabledChordBox = Value
        End Set
    End Property

    ''' <summary>
    ''' The area is marked as a half cadence and takes only chord 4 / 1004.
    ''' </summary>
    Public Property HalfCadence() As Boolean
        Get
            HalfCadence = lHalfCadence
        End Get
        Set(ByVal Value As Boolean)
            lHalfCadence = Value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Index = lIndex
        End Get
        Set(ByVal Value As Integer)
            lIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Clicks on the label are ignored.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Locked = lLocked
        End Get
        Set(ByVal Value As Boolean)
            lLocked = Value
        End Set
    End Property

    Public Property Steps() As Integer
        Get
            Steps = lSteps
        End Get
        Set(ByVal Value As Integer)
            lSteps = Value
        End Set
    End Property
End Class
