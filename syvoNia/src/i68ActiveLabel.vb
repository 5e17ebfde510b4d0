''' <summary>
''' A label that switches to hover colors while the mouse rests on it and restores its earlier
''' colors when the mouse leaves, and that can blink by toggling its own visibility. Hovering first
''' saves the current colors into the stored fields and then applies the hover colors, so colors
''' changed between hovers are kept. EnableFlashing starts a background thread running MakeFlashing,
''' which loops while IsFlashingEnabled is true. DisableFlashing clears that flag and makes the
''' label visible again.
''' </summary>
Public Class i68ActiveLabel
    Inherits Label

#Region "Variables"

    Public Property HoverBackcolor As Color
    Public Property HoverForeColor As Color
    Public Property IsMouseActive As Boolean = True
    Public Property FlashingInterval As Integer

    Private _IsFlashingEnabled As Boolean = False
    Public Property IsFlashingEnabled As Boolean

        Get
            Return _IsFlashingEnabled
        End Get

        Set(Value As Boolean)

            If _IsFlashingEnabled = Value Then Exit Property
            _IsFlashingEnabled = Value

        End Set

    End Property

    Private StoredBackColor As Color
    Private StoredForeColor As Color

#End Region

#Region "Init"

    Public Sub New()
        Me.IsMouseActive = True
        Me.IsFlashingEnabled = False
        Me.FlashingInterval = 250
        ' Initialize the control's appearance.
        Me.ForeColor = Color.DarkOrange
        Me.BackColor = Color.Transparent
        HoverForeColor = Color.LimeGreen
        HoverBackcolor = Color.Black
        ' Initialize the values that will be used to restore the colors.
        StoredForeColor = Me.ForeColor
        StoredBackColor = Me.BackColor
    End Sub

#End Region

#Region "Mouse handling"


    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        MyBase.OnMouseHover(e)
        If Me.IsMouseActive Then
            ' Colors are captured here at hover time rather than only in the constructor, so a
            ' ForeColor set later by code is what comes back on leave; e.g. set ForeColor to Red,
            ' hover (stored Red, shown LimeGreen), leave (Red again).
            If StoredForeColor <> Me.ForeColor Then StoredForeColor = Me.ForeColor
            If StoredBackColor <> Me.BackColor Then StoredBackColor = Me.BackColor
            Me.ForeColor = HoverForeColor
            Me.BackColor = HoverBackcolor
            Me.Invalidate()
        End If
    End Sub


    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        If Me.IsMouseActive Then
            ' Without any earlier hover, these are the constructor's DarkOrange and Transparent.
            Me.ForeColor = StoredForeColor
            Me.BackColor = StoredBackColor
            Me.Invalidate()
        End If
    End Sub

#End Region

#Region "Subs and Functions"

    Public Sub DisableFlashing()
        Me.IsFlashingEnabled = False
        ' The loop may stop just after a toggle that hid the label, so visibility is forced back
        ' on here.
        Me.Visible = True
        Me.Refresh()
    End Sub

    Public Sub EnableFlashing()
        Me.IsFlashingEnabled = True
        Dim Flashthread As New Threading.Thread(AddressOf MakeFlashing)
        Flashthread.IsBackground = True
        Flashthread.Start()
    End Sub

#End Region

#Region "Main Routine"

    Public Sub MakeFlashing()

        ' The label is toggled on the thread that owns it, and not once flashing is disabled, so a
        ' late toggle cannot hide it again after DisableFlashing.
        Dim Toggle As MethodInvoker = Sub()
                                          If Not Me.IsFlashingEnabled Then Exit Sub
                                          Me.Visible = Not Me.Visible
                                          Me.Refresh()
                                      End Sub
        ' The flag is read on each pass, so clearing it ends the loop after at most one more sleep
        ' of FlashingInterval milliseconds (250 by default).
        Do While Me.IsFlashingEnabled
            ' Invoke blocks this thread until the owning thread has run the toggle, so toggles
            ' never pile up faster than the interval.
            If Me.InvokeRequired Then Me.Invoke(Toggle) Else Toggle()
            Threading.Thread.Sleep(Me.FlashingInterval)
        Loop

    End Sub

#End Region


End Class
