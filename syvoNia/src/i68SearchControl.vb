Imports System.Windows.Forms

''' <summary>
''' Search bar tied to a ListBox: typing selects the first item whose lowercased text contains the
''' typed text, and the close button becomes NEXT while a further match exists below it.
''' </summary>
Public Class i68SearchControl
    Public Property SearchingList As ListBox
    ''' <summary>
    ''' The scan start index going into SearchStringItems and the matched index coming out, where -1
    ''' means nothing was matched.
    ''' </summary>
    Public Property ItemFoundIndex As Integer
    ''' <summary>
    ''' Set when a second match lies after ItemFoundIndex; it decides the button caption and whether
    ''' a click hides the control.
    ''' </summary>
    Public Property OtherItemFound As Boolean = False
    Public Property CanLooseData As Boolean = False
    ''' <summary>
    ''' The setter colors both buttons, while the getter reads only the close button.
    ''' </summary>
    Public Property ButtonsBackColor As Color
        Get
            Return closebutton.BackColor
        End Get
        Set(value As Color)
            closebutton.BackColor = value
            errorbutton.BackColor = value

            ' Repaints only in the designer, so the change shows there right away.
            If DesignMode Then Me.Refresh()
        End Set
    End Property
    Public Property ButtonsForeColor As Color
        Get
            Return closebutton.ForeColor
        End Get
        Set(value As Color)
            closebutton.ForeColor = value
            errorbutton.ForeColor = value

            If DesignMode Then Me.Refresh()
        End Set
    End Property
    Public Overrides Property ForeColor As Color
        Get
            Return textbox.ForeColor
        End Get
        Set(value As Color)
            textbox.ForeColor = value

            If DesignMode Then Me.Refresh()
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always)> _
    Public Overrides Property Text As String
        Get
            Return textbox.Text
        End Get
        Set(value As String)
            textbox.Text = value

            If DesignMode Then Me.Refresh()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        CustomizeLayout()
    End Sub

    Private Sub i68SearchControl_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Empties the search box on each show or hide, which raises TextChanged if text was
        ' present.
        Text = String.Empty
    End Sub
    Private Sub closebutton_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click
        ' With no further match known, the button simply hides the control.
        If Not OtherItemFound Then
            Me.Visible = False
            Return
        End If

        If Not String.IsNullOrEmpty(textbox.Text) And Not CanLooseData Then
            ' Resumes one past the current selection. For example, with item 2 selected and
            ' matches at 4 and 7, item 4 gets selected, OtherItemFound is set and the caption
            ' stays NEXT.
            ItemFoundIndex = SearchingList.SelectedIndex + 1
            SearchStringItems()
            If ItemFoundIndex >= 0 And ItemFoundIndex <> SearchingList.SelectedIndex Then SearchingList.SelectedIndex = ItemFoundIndex
            errorbutton.Visible = False

            If OtherItemFound Then
                closebutton.Text = "NEXT"
            Else
                closebutton.Text = "CLOSE"
            End If
        Else
            errorbutton.Visible = True
        End If
    End Sub
    Private Sub errorbutton_Click(sender As System.Object, e As System.EventArgs) Handles errorbutton.Click
        errorbutton.Visible = False
    End Sub
    Private Sub textbox_TextChanged(sender As System.Object, e As System.EventArgs) Handles textbox.TextChanged
        If Not String.IsNullOrEmpty(textbox.Text) And Not CanLooseData Then
            ' New text always restarts the scan from the first item.
            ItemFoundIndex = 0
            SearchStringItems()
            If ItemFoundIndex >= 0 And ItemFoundIndex <> SearchingList.SelectedIndex Then SearchingList.SelectedIndex = ItemFoundIndex

            If OtherItemFound Then
                closebutton.Text = "NEXT"
            Else
                closebutton.Text = "CLOSE"
            End If
        Else
            errorbutton.Visible = True
        End If
    End Sub

    Public Sub CustomizeLayout()
        errorbutton.Visible = False
        ' The error button covers the close button when shown.
        errorbutton.BringToFront()
    End Sub
    Private Function SearchStringItems() As Boolean
        Dim tosearchstring As String = textbox.Text.ToLower
        Dim searchstring As String

        ' Empty text returns at once and leaves ItemFoundIndex and OtherItemFound as they were.
        If tosearchstring = String.Empty Then Return False
        ' A start index equal to the item count leaves nothing to scan, so the state is reset to
        ' "no match".
        If SearchingList.Items.Count - ItemFoundIndex = 0 Then
            ItemFoundIndex = -1
            OtherItemFound = False
            Return False
        End If

        Dim foundfirst As Boolean = False
        Dim startindex As Integer = ItemFoundIndex
        ItemFoundIndex = -1
        OtherItemFound = False

        For i = startindex To SearchingList.Items.Count - 1
            searchstring = SearchingList.Items(i).ToString.ToLower
            ' Both sides are lowercased, so the match is a case-insensitive substring test.
            If tosearchstring = searchstring OrElse searchstring.IndexOf(tosearchstring) >= 0 Then
                If foundfirst = False Then
                    foundfirst = True
                    ItemFoundIndex = i
                Else
                    OtherItemFound = True
                    ' The scan stops at the second hit, because it only needs to know that another
                    ' match exists.
                    Exit For
                End If
            End If
        Next
        Return OtherItemFound
    End Function
    Private Sub closebutton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub
End Class
