''' <summary>
''' Shows a three-by-three grid of buttons that lets the user pick a position such as "top left",
''' held as a "row column" string. Each button's Click handler assigns its own string to
''' CurrentPosition, whose setter calls UpdateButtons. That method rebuilds the column-major button
''' arrays and parses the string into column and row indexes. It then paints every button
''' InactiveColor and the chosen one ActiveColor. Changing ActiveColor or InactiveColor repaints
''' nothing until the position is next set.
''' </summary>
Public Class PositionPicker

    ''' <summary>
    ''' Starts as "middle centre", but no button is coloured until the property is first set,
    ''' because this initial value is assigned to the field directly.
    ''' </summary>
    Private _currentPosition As String = "middle centre"
    Public Property CurrentPosition() As String
        Get
            Return _currentPosition
        End Get
        Set(ByVal Value As String)
            ' Any string is accepted here, but UpdateButtons expects two lower-case words split by
            ' one space, row first; a value with no space makes the (1) index in UpdateButtons
            ' throw.
            _currentPosition = Value
            UpdateButtons()
        End Set
    End Property

    Private _buttonsL() As Button = {btnTopLeft, btnMiddleLeft, btnBottomLeft}
    Private _buttonsC() As Button = {btnTopCentre, btnMiddleCentre, btnBottomCentre}
    Private _buttonsR() As Button = {btnTopRight, btnMiddleRight, btnBottomRight}

    ''' <summary>
    ''' The outer index is the column (left, centre, right) and the inner index is the row (top,
    ''' middle, bottom), so _buttons(2)(0) is btnTopRight.
    ''' </summary>
    Private _buttons()() As Button = {_buttonsL, _buttonsC, _buttonsR}

    Private _activeColour As Color = SystemColors.Highlight
    Private _inactiveColour As Color = SystemColors.Control

    Public Property ActiveColor() As Color
        Get
            Return _activeColour
        End Get
        Set(ByVal Value As Color)
            _activeColour = Value
        End Set
    End Property
    Public Property InactiveColor() As Color
        Get
            Return _inactiveColour
        End Get
        Set(ByVal Value As Color)
            _inactiveColour = Value
        End Set
    End Property

    Private Sub UpdateButtons()

        ' The arrays are refilled from the button fields on every update, so they hold the current
        ' control references rather than whatever the fields held when the arrays were first
        ' initialised.
        _buttonsL(0) = btnTopLeft
        _buttonsL(1) = btnMiddleLeft
        _buttonsL(2) = btnBottomLeft

        _buttonsC(0) = btnTopCentre
        _buttonsC(1) = btnMiddleCentre
        _buttonsC(2) = btnBottomCentre

        _buttonsR(0) = btnTopRight
        _buttonsR(1) = btnMiddleRight
        _buttonsR(2) = btnBottomRight

        _buttons(0) = _buttonsL
        _buttons(1) = _buttonsC
        _buttons(2) = _buttonsR

        ' Word 1 is the column and word 0 is the row, so "bottom right" gives column "right" and
        ' row "bottom".
        Dim column As String = CurrentPosition.Split(" "c)(1)
        Dim row As String = CurrentPosition.Split(" "c)(0)

        Dim columnIndex, rowIndex As Integer

        ' A word that matches no case leaves the index at its default of 0, so "middle center"
        ' highlights the middle-left button.
        Select Case column

            Case "left" : columnIndex = 0
            Case "centre" : columnIndex = 1
            Case "right" : columnIndex = 2

        End Select

        Select Case row

            Case "top" : rowIndex = 0
            Case "middle" : rowIndex = 1
            Case "bottom" : rowIndex = 2

        End Select

        ' Every button is reset first so that the previously highlighted one loses its colour.
        For i As Integer = 0 To 2
            For v As Integer = 0 To 2

                _buttons(i)(v).BackColor = InactiveColor

            Next
        Next

        ' For "bottom right", columnIndex 2 and rowIndex 2 select _buttons(2)(2), which is
        ' btnBottomRight.
        _buttons(columnIndex)(rowIndex).BackColor = ActiveColor

    End Sub

    Private Sub btnTopLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTopLeft.Click
        ' Assigning through the property rather than the field triggers the repaint; the other
        ' eight handlers do the same with their own strings.
        CurrentPosition = "top left"
    End Sub

    Private Sub btnTopCentre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTopCentre.Click
        CurrentPosition = "top centre"
    End Sub

    Private Sub btnTopRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTopRight.Click
        CurrentPosition = "top right"
    End Sub

    Private Sub btnMiddleLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiddleLeft.Click
        CurrentPosition = "middle left"
    End Sub

    Private Sub btnMiddleCentre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiddleCentre.Click
        CurrentPosition = "middle centre"
    End Sub

    Private Sub btnMiddleRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiddleRight.Click
        CurrentPosition = "middle right"
    End Sub

    Private Sub btnBottomLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottomLeft.Click
        CurrentPosition = "bottom left"
    End Sub

    Private Sub btnBottomCentre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottomCentre.Click
        CurrentPosition = "bottom centre"
    End Sub

    Private Sub btnBottomRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottomRight.Click
        CurrentPosition = "bottom right"
    End Sub

End Class
