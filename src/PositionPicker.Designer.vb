<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PositionPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnTopLeft As System.Windows.Forms.Button
    Friend WithEvents btnTopCentre As System.Windows.Forms.Button
    Friend WithEvents btnTopRight As System.Windows.Forms.Button
    Friend WithEvents btnMiddleLeft As System.Windows.Forms.Button
    Friend WithEvents btnMiddleCentre As System.Windows.Forms.Button
    Friend WithEvents btnMiddleRight As System.Windows.Forms.Button
    Friend WithEvents btnBottomLeft As System.Windows.Forms.Button
    Friend WithEvents btnBottomCentre As System.Windows.Forms.Button
    Friend WithEvents btnBottomRight As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnTopLeft = New System.Windows.Forms.Button()
        Me.btnTopCentre = New System.Windows.Forms.Button()
        Me.btnTopRight = New System.Windows.Forms.Button()
        Me.btnMiddleLeft = New System.Windows.Forms.Button()
        Me.btnMiddleCentre = New System.Windows.Forms.Button()
        Me.btnMiddleRight = New System.Windows.Forms.Button()
        Me.btnBottomLeft = New System.Windows.Forms.Button()
        Me.btnBottomCentre = New System.Windows.Forms.Button()
        Me.btnBottomRight = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnTopLeft
        '
        Me.btnTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.btnTopLeft.Name = "btnTopLeft"
        Me.btnTopLeft.Size = New System.Drawing.Size(6, 6)
        Me.btnTopLeft.TabIndex = 0
        '
        'btnTopCentre
        '
        Me.btnTopCentre.Location = New System.Drawing.Point(10, 0)
        Me.btnTopCentre.Name = "btnTopCentre"
        Me.btnTopCentre.Size = New System.Drawing.Size(6, 6)
        Me.btnTopCentre.TabIndex = 1
        '
        'btnTopRight
        '
        Me.btnTopRight.Location = New System.Drawing.Point(20, 0)
        Me.btnTopRight.Name = "btnTopRight"
        Me.btnTopRight.Size = New System.Drawing.Size(6, 6)
        Me.btnTopRight.TabIndex = 2
        '
        'btnMiddleLeft
        '
        Me.btnMiddleLeft.Location = New System.Drawing.Point(0, 10)
        Me.btnMiddleLeft.Name = "btnMiddleLeft"
        Me.btnMiddleLeft.Size = New System.Drawing.Size(6, 6)
        Me.btnMiddleLeft.TabIndex = 3
        '
        'btnMiddleCentre
        '
        Me.btnMiddleCentre.BackColor = System.Drawing.SystemColors.Highlight
        Me.btnMiddleCentre.Location = New System.Drawing.Point(10, 10)
        Me.btnMiddleCentre.Name = "btnMiddleCentre"
        Me.btnMiddleCentre.Size = New System.Drawing.Size(6, 6)
        Me.btnMiddleCentre.TabIndex = 4
        '
        'btnMiddleRight
        '
        Me.btnMiddleRight.Location = New System.Drawing.Point(20, 10)
        Me.btnMiddleRight.Name = "btnMiddleRight"
        Me.btnMiddleRight.Size = New System.Drawing.Size(6, 6)
        Me.btnMiddleRight.TabIndex = 5
        '
        'btnBottomLeft
        '
        Me.btnBottomLeft.Location = New System.Drawing.Point(0, 20)
        Me.btnBottomLeft.Name = "btnBottomLeft"
        Me.btnBottomLeft.Size = New System.Drawing.Size(6, 6)
        Me.btnBottomLeft.TabIndex = 6
        '
        'btnBottomCentre
        '
        Me.btnBottomCentre.Location = New System.Drawing.Point(10, 20)
        Me.btnBottomCentre.Name = "btnBottomCentre"
        Me.btnBottomCentre.Size = New System.Drawing.Size(6, 6)
        Me.btnBottomCentre.TabIndex = 7
        '
        'btnBottomRight
        '
        Me.btnBottomRight.Location = New System.Drawing.Point(20, 20)
        Me.btnBottomRight.Name = "btnBottomRight"
        Me.btnBottomRight.Size = New System.Drawing.Size(6, 6)
        Me.btnBottomRight.TabIndex = 8
        '
        'PositionPicker
        '
        Me.Controls.Add(Me.btnBottomRight)
        Me.Controls.Add(Me.btnBottomCentre)
        Me.Controls.Add(Me.btnBottomLeft)
        Me.Controls.Add(Me.btnMiddleRight)
        Me.Controls.Add(Me.btnMiddleCentre)
        Me.Controls.Add(Me.btnMiddleLeft)
        Me.Controls.Add(Me.btnTopRight)
        Me.Controls.Add(Me.btnTopCentre)
        Me.Controls.Add(Me.btnTopLeft)
        Me.Name = "PositionPicker"
        Me.Size = New System.Drawing.Size(26, 26)
        Me.ResumeLayout(False)

    End Sub
End Class
