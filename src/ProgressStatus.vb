''' <summary>
''' Extends StatusBar with four panels and a progress bar hosted as a child control over one
''' owner-drawn panel. Operation and OperationStatus read and write the text of panels 0 and 2.
''' setProgressBar picks which panel hosts the bar. Each DrawItem event for an owner-drawn panel
''' moves the bar onto that panel's bounds and shows it, so the bar stays hidden until the panel is
''' first drawn.
''' </summary>
Public Class ProgressStatus
    Inherits StatusBar

    Public progressBar As New ProgressBar
    Private _progressBarPanel As Integer = -1

    Public Sub New()
        progressBar.Hide()
        Me.Controls.Add(progressBar)

        Dim p1 As New StatusBarPanel
        Dim p2 As New StatusBarPanel
        Dim p3 As New StatusBarPanel
        Dim p4 As New StatusBarPanel

        p1.Text = ""
        p1.Width = 250

        p2.Width = 70
        p3.Text = ""
        p3.Width = 200

        p4.AutoSize = StatusBarPanelAutoSize.Spring

        Panels.Add(p1)
        Panels.Add(p2)
        Panels.Add(p3)
        Panels.Add(p4)
        ShowPanels = True

        ' The 70-pixel panel 1 hosts the bar; this must come after the Panels.Add calls because
        ' the setter indexes into Panels.
        setProgressBar = 1
        progressBar.Minimum = 0
        progressBar.Maximum = 100

    End Sub

    Public Property setProgressBar() As Integer
        Get
            Return _progressBarPanel
        End Get
        Set(ByVal Value As Integer)
            _progressBarPanel = Value
            ' A value of -1 records that no panel hosts the bar and leaves every panel's style
            ' unchanged.
            If Not Value = -1 Then
                Panels(_progressBarPanel).Style = StatusBarPanelStyle.OwnerDraw
            End If
        End Set
    End Property

    Public Property Operation() As String
        Get
            Return Panels(0).Text
        End Get
        Set(ByVal Value As String)
            Panels(0).Text = Value
        End Set
    End Property

    Public Property OperationStatus() As String
        Get
            Return Panels(2).Text
        End Get
        Set(ByVal Value As String)
            Panels(2).Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs each time an owner-drawn panel is painted, so the bar is realigned to that panel's
    ''' current bounds.
    ''' </summary>
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles Me.DrawItem
        Me.progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        Me.progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
        Me.progressBar.Show()
    End Sub

End Class
