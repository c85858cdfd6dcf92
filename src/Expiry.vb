' Shows a license-expired notice with a purchase link that both the Purchase button and the URL
' label open. ShowMessage fills the labels before the form is used and, when asked to delay, keeps
' OK disabled until a five-second timer fires once.
Imports System
Imports System.Windows.Forms
Imports System.Timers
Public Class Expiry
    Inherits System.Windows.Forms.Form

    Private _strURL As String

    Private WithEvents _objTimer As Timers.Timer

    Friend Sub ShowMessage(ByVal strMessage As String, ByVal strURL As String, ByVal boolDelay As Boolean)
        _strURL = strURL

        lblResult.Text = strMessage
        lblURL.Text = "Visit" & vbCrLf & strURL & vbCrLf & "to purchase a new license"

        btnOK.Enabled = Not boolDelay

        If boolDelay Then
            _objTimer = New Timers.Timer
            ' Raises Elapsed on the form's UI thread, so the handler can change btnOK directly.
            _objTimer.SynchronizingObject = Me
            _objTimer.Interval = 5000
            _objTimer.Start()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        Process.Start(_strURL)
    End Sub

    Private Sub lblURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblURL.Click
        Process.Start(_strURL)
    End Sub

    Private Sub _objTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _objTimer.Elapsed
        btnOK.Enabled = True

        ' Timers repeat by default; stopping here makes the enable happen only once.
        _objTimer.Stop()
    End Sub

End Class
