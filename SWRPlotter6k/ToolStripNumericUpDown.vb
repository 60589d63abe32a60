#Region " ToolStripNumericUpDown * A NumericUpDown control hosted on a ToolStrip"
''' <summary>
''' Exposes a NumericUpDown on a ToolStrip, with Value, Minimum and Maximum narrowed to Integer.
''' </summary>
Public Class ToolStripNumericUpDown
    Inherits ToolStripControlHost

    Public Sub New()
        MyBase.New(New NumericUpDown())
    End Sub

    ' Expose the underlying control
    Public ReadOnly Property NumericUpDownControl() As NumericUpDown
        Get
            Return CType(Me.Control, NumericUpDown)
        End Get
    End Property

    ' Exposed properties
    Public Property Value() As Integer
        Get
            ' Convert.ToInt32 rounds a fractional Decimal to the nearest even integer: 2.5 gives
            ' 2.
            Return Convert.ToInt32(Me.NumericUpDownControl.Value)
        End Get
        Set(ByVal value As Integer)
            ' A value outside Minimum..Maximum throws ArgumentOutOfRangeException.
            Me.NumericUpDownControl.Value = New Decimal(value)
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return Convert.ToInt32(Me.NumericUpDownControl.Minimum)
        End Get
        Set(ByVal value As Integer)
            ' Raising Minimum above Maximum raises Maximum to match, and a Value below it is
            ' raised too.
            Me.NumericUpDownControl.Minimum = New Decimal(value)
        End Set
    End Property


    Public Property Maximum() As Integer
        Get
            Return Convert.ToInt32(Me.NumericUpDownControl.Maximum)
        End Get
        Set(ByVal value As Integer)
            Me.NumericUpDownControl.Maximum = New Decimal(value)

        End Set
    End Property


    Protected Overrides Sub OnSubscribeControlEvents(ByVal c As Control)
        ' Call the base so the base events are connected.
        MyBase.OnSubscribeControlEvents(c)

        ' Cast the control to a NumericUpDown control.
        Dim nud As NumericUpDown = CType(c, NumericUpDown)

        ' Add the event.
        AddHandler nud.ValueChanged, AddressOf HandleValueChanged
    End Sub

    ''' <summary>
    ''' Removes exactly the handler added on subscribe, so a detached control no longer raises
    ''' ValueChanged through this item.
    ''' </summary>
    Protected Overrides Sub OnUnsubscribeControlEvents(ByVal c As Control)
        ' Call the base method so the basic events are unsubscribed.
        MyBase.OnUnsubscribeControlEvents(c)

        ' Cast the control to a NumericUpDown control.
        Dim nud As NumericUpDown = CType(c, NumericUpDown)

        ' Remove the event.
        RemoveHandler nud.ValueChanged, AddressOf HandleValueChanged
    End Sub

    ' Declare the ValueChanged event
    Public Event ValueChanged As EventHandler

    ' Raise the changed event when the underlying control commits the event.
    Private Sub HandleValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Raise the ValueChanged event
        RaiseEvent ValueChanged(Me, e)
    End Sub


End Class
#End Region
