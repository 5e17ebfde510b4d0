' A composite control that wraps an inner bar, box, label and button, and exposes their colours,
' text and range as its own properties. Value is clamped by Minimum, Maximum and StepMaximum. The
' button's clicks and the mouse events of the bar, box, label and the control itself are raised
' again with the control as sender. EnableAutoIncrement starts a background thread that keeps
' stepping Value up to StepMaximum while the shared auto-increment flag stays set.
' DisableAutoIncrement clears that flag, walks Value up to Maximum on the calling thread, then
' restores the defaults.
Imports System.ComponentModel

Public Class i68BevelBar

    Public Sub New()
        InitializeComponent()
        CustomizeLayout()
    End Sub

    ''' <summary>
    ''' Runs from the constructor after InitializeComponent, because SetDefaults writes to the inner
    ''' controls, which must already exist.
    ''' </summary>
    Public Sub CustomizeLayout()
        SetDefaults()
        IsAutoIncrementEnabled = False
    End Sub
    ' 0123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
#Region " OUTER CONTROL DEFINITIONS "

    ''' <summary>
    ''' Shared state between the UI and the increment thread: IncrementValue loops only while this
    ''' is True, and StepUp checks it before each step.
    ''' </summary>
    Private _IsAutoIncrementEnabled As Boolean = False

    ''' <summary>
    ''' The floor where EnableAutoIncrement restarts the bar.
    ''' </summary>
    Private _StepMinimum As Integer = 0

    ''' <summary>
    ''' Kept apart from bar.Maximum; the Maximum setter copies it across only when the two differ.
    ''' </summary>
    Private _Maximum As Integer = 100

#End Region
    ' 0123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
#Region " INNER CONTROL DEFINITIONS "

    ''' <summary>
    ''' Milliseconds IncrementValue sleeps after each ordinary step; 0 or less means no sleep.
    ''' SetDefaults sets 25.
    ''' </summary>
    Public Property Delay As Integer

    ''' <summary>
    ''' Upper cap that the Value setter enforces on top of Maximum, and the point where
    ''' auto-increment stops climbing. It is 0 until SetDefaults runs.
    ''' </summary>
    Public Property StepMaximum As Integer

    Public Property ComboItems As List(Of String)

    ''' <summary>
    ''' Text, BackColor and ForeColor are hidden from the designer and from IntelliSense. As
    ''' shadowing auto-properties they only store a value and do not change the base control's own
    ''' text or colours.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
    Public Shadows Property Text As String

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
    Public Shadows Property BackColor As Color

    <Browsable(False)> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property ForeColor As Color

#End Region
    ' 0123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
#Region " CUSTOM PROPERTIES "

    ''' <summary>
    ''' Forwards to the bar; in the designer the control is invalidated so the new colour appears.
    ''' </summary>
    Public Property BarColor As Color
        Get
            Return bar.ForeColor
        End Get
        Set(ByVal value As Color)
            bar.ForeColor = value
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Refresh repaints right away, where the other setters only queue a repaint with Invalidate.
    ''' </summary>
    Public Property BoxColor As Color
        Get
            Return box.BackColor
        End Get
        Set(ByVal value As Color)
            box.BackColor = value
            If DesignMode Then
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; starting and stopping the thread is done by EnableAutoIncrement and
    ''' DisableAutoIncrement.
    ''' </summary>
    Public Property IsAutoIncrementEnabled As Boolean
        Get
            Return _IsAutoIncrementEnabled
        End Get
        Set(ByVal value As Boolean)
            If _IsAutoIncrementEnabled <> value Then
                _IsAutoIncrementEnabled = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' LabelColor and TextColor both map to label.ForeColor, so setting either one changes what the
    ''' other returns.
    ''' </summary>
    Public Property LabelColor As Color
        Get
            Return label.ForeColor
        End Get
        Set(ByVal value As Color)
            label.ForeColor = value
            If DesignMode Then
                Refresh()
            End If
        End Set
    End Property

    Public Property LabelText As String
        Get
            Return label.Text
        End Get
        Set(ByVal value As String)
            If label.Text <> value Then
                label.Text = value
            End If
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing Maximum does not re-clamp the current Value; the clamp only applies on the next
    ''' write to Value.
    ''' </summary>
    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal value As Integer)
            _Maximum = value
            If bar.Maximum <> _Maximum Then
                bar.Maximum = _Maximum
                bar.Refresh()
            End If
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' No backing field; the bar itself holds the minimum.
    ''' </summary>
    Public Property Minimum As Integer
        Get
            Return bar.Minimum
        End Get
        Set(ByVal value As Integer)
            bar.Minimum = value
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raising the floor above the current Value pulls Value up through the Value setter. For
    ''' example, with Value 10, setting 30 makes Value 30, unless StepMaximum is lower than that.
    ''' </summary>
    Public Property StepMinimum As Integer
        Get
            Return _StepMinimum
        End Get
        Set(ByVal value As Integer)
            _StepMinimum = value
            If _StepMinimum > Me.Value Then
                Me.Value = value
            End If
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    Public Property TextColor As Color
        Get
            Return label.ForeColor
        End Get
        Set(ByVal value As Color)
            label.ForeColor = value
            If DesignMode Then
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The clamps run in order and the later ones win. With Minimum 0, Maximum 100 and StepMaximum
    ''' 50, writing 120 becomes 100 and then 50. The bar is written and refreshed only when the
    ''' result differs.
    ''' </summary>
    Public Property Value As Integer
        Get
            Return bar.Value
        End Get
        Set(ByVal value As Integer)
            If value < Minimum Then
                value = Minimum
            End If
            If value >= Maximum Then
                value = Maximum
            End If
            If value >= StepMaximum Then
                value = StepMaximum
            End If
            If bar.Value <> value Then
                bar.Value = value
                bar.Refresh()
            End If
        End Set
    End Property

#End Region
    ' 0123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
#Region " CUSTOM EVENTS "

    ''' <summary>
    ''' These events carry the composite control as sender, so handlers never see which inner
    ''' control fired.
    ''' </summary>
    Delegate Sub LogButtonClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Shadows Event LogButtonClick As LogButtonClickEventHandler

    Delegate Sub BarMouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Shadows Event BarMouseDown As BarMouseDownEventHandler

    Delegate Sub BarMouseMoveEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Shadows Event BarMouseMove As BarMouseMoveEventHandler

    Delegate Sub BarMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Shadows Event BarMouseUp As BarMouseUpEventHandler

#End Region
    ' 0123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
#Region " CUSTOM EVENT HANDLER "

    Private Sub Control_LogButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles button.Click
        RaiseEvent LogButtonClick(Me, e)
    End Sub

    ''' <summary>
    ''' A single handler covers the bar, the box, the label and the control itself, so callers can
    ''' treat the whole control as one mouse surface. The event arguments are passed on as received.
    ''' </summary>
    Private Sub Control_OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles bar.MouseDown, box.MouseDown, label.MouseDown, Me.MouseDown
        RaiseEvent BarMouseDown(Me, e)
    End Sub

    Private Sub Control_OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles bar.MouseMove, box.MouseMove, label.MouseMove, Me.MouseMove
        RaiseEvent BarMouseMove(Me, e)
    End Sub

    Private Sub Control_OnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles bar.MouseUp, box.MouseUp, label.MouseUp, Me.MouseUp
        RaiseEvent BarMouseUp(Me, e)
    End Sub

#End Region
    ' 0123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
#Region " CUSTOM FUNCTIONLIBRARY "

    ''' <summary>
    ''' The flag is cleared first, so the loop in IncrementValue ends and any StepUp still queued
    ''' does nothing. StepMaximum is raised to Maximum so the Value clamp lets the bar finish. For
    ''' example, from Value 40 with Maximum 100, the values 40 to 97 go fast, then i is 98 and 98 to
    ''' 100 take 100 ms each. After that come 400 ms, SetDefaults and another 100 ms, all blocking
    ''' the calling thread.
    ''' </summary>
    Public Sub DisableAutoIncrement()
        IsAutoIncrementEnabled = False
        Try
            StepMaximum = Maximum
            Dim StartValue As Integer = Me.Value
            Dim i As Integer = StartValue
            If StartValue < (Maximum - 3) Then
                For i = StartValue To (Maximum - 3)
                    Value = i
                    Me.Refresh()
                Next
            End If
            If i < Maximum Then
                For m As Integer = i To Maximum
                    Value = m
                    Me.Refresh()
                    Threading.Thread.Sleep(100)
                Next
            End If
            Threading.Thread.Sleep(400)
            SetDefaults()
            Threading.Thread.Sleep(100)
        Catch ex As Exception
            ' Exceptions go to Debugger.Break and are not rethrown.
            Debugger.Break()
        End Try
    End Sub

    Public Sub EnableAutoIncrement()
        IsAutoIncrementEnabled = True
        ' The bar starts at the step floor, where IncrementValue steps it up.
        Value = StepMinimum
        ' Each call starts a new background thread; IsBackground means it will not keep the
        ' process alive.
        Dim IncrementThread As New Threading.Thread(AddressOf IncrementValue)
        IncrementThread.IsBackground = True
        IncrementThread.Start()
    End Sub

    ''' <summary>
    ''' Runs on the thread started by EnableAutoIncrement and stops once IsAutoIncrementEnabled is
    ''' False. With StepMinimum 0 and StepMaximum 100, values 0 to 98 step up with Delay ms between
    ''' them, 99 goes to 100 with a 250 ms pause, and Case Else then loops again without sleeping
    ''' until the flag clears. Each step is made on the thread that owns the bar, and not once the
    ''' flag has cleared.
    ''' </summary>
    Private Sub IncrementValue()
        Dim StepUp As MethodInvoker = Sub()
                                          If IsAutoIncrementEnabled Then Value = Value + 1
                                      End Sub
        Do While IsAutoIncrementEnabled
            Select Case Value
                ' StepMinimum and StepMaximum are read again on every pass, so changing them
                ' during a run moves the range at once.
                Case StepMinimum To (StepMaximum - 2)
                    If InvokeRequired Then Invoke(StepUp) Else StepUp()
                    If Delay > 0 Then
                        Threading.Thread.Sleep(Delay)
                    End If
                Case (StepMaximum - 1)
                    If InvokeRequired Then Invoke(StepUp) Else StepUp()
                    Threading.Thread.Sleep(250)
                ' Values below StepMinimum also land here, and the loop then spins without
                ' stepping.
                Case Else
                    Continue Do
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Value is written before the limits are restored, so it is clamped against whatever limits
    ''' were in force before this call. With Delay at 25, a run from 0 to 100 takes about 99 × 25 ms
    ''' plus 250 ms.
    ''' </summary>
    Public Sub SetDefaults()
        Value = 0
        Minimum = 0
        Maximum = 100
        StepMinimum = 0
        StepMaximum = 100
        Delay = 25
        Me.Refresh()
    End Sub

#End Region

End Class
