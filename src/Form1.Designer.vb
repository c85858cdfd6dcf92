Partial Public Class Form1

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageDirectoryBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtImageDirectory As System.Windows.Forms.TextBox
    Friend WithEvents btnImageDirectory As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ddlCycleSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents IconContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents DesktopTimer As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdoSequentially As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRandomly As System.Windows.Forms.RadioButton
    Friend WithEvents btnChangeImage As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkShowImageName As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabImages As System.Windows.Forms.TabPage
    Friend WithEvents tabCalendar As System.Windows.Forms.TabPage
    Friend WithEvents chkShowCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ddlPreviousMonths As System.Windows.Forms.ComboBox
    Friend WithEvents ddlFutureMonths As System.Windows.Forms.ComboBox
    Friend WithEvents pnlCycleOptions As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBackgroundColour As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ddlFirstDayOfWeek As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ddlFontSizeCurrentMonth As System.Windows.Forms.ComboBox
    Friend WithEvents ddlFontSizeOtherMonths As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CalendarPositionPicker As PositionPicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnCalendarColour As System.Windows.Forms.Button
    Friend WithEvents btnTodayColour As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents tabLicense As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents chkEnlargeImages As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tabHotkeys As System.Windows.Forms.TabPage
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtHotkeyRandom As System.Windows.Forms.TextBox
    Friend WithEvents ddlHotkeyRandom As System.Windows.Forms.ComboBox
    Friend WithEvents ddlHotkeyNext As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtHotkeyNext As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnSelectImage As System.Windows.Forms.Button
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents ddlPositionCalendarOptions As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents sbStatusBar As ProgressStatus
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtImageDirectory = New System.Windows.Forms.TextBox()
        Me.btnChangeImage = New System.Windows.Forms.Button()
        Me.btnImageDirectory = New System.Windows.Forms.Button()
        Me.ImageDirectoryBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ddlCycleSpeed = New System.Windows.Forms.ComboBox()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.IconContextMenu = New System.Windows.Forms.ContextMenu()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.DesktopTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlCycleOptions = New System.Windows.Forms.Panel()
        Me.rdoRandomly = New System.Windows.Forms.RadioButton()
        Me.rdoSequentially = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkShowImageName = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabImages = New System.Windows.Forms.TabPage()
        Me.btnSelectImage = New System.Windows.Forms.Button()
        Me.chkEnlargeImages = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBackgroundColour = New System.Windows.Forms.Button()
        Me.tabCalendar = New System.Windows.Forms.TabPage()
        Me.btnTodayColour = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnCalendarColour = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ddlFontSizeOtherMonths = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ddlFontSizeCurrentMonth = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ddlFirstDayOfWeek = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ddlFutureMonths = New System.Windows.Forms.ComboBox()
        Me.ddlPreviousMonths = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkShowCalendar = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CalendarPositionPicker = New LantaZa.PositionPicker()
        Me.tabHotkeys = New System.Windows.Forms.TabPage()
        Me.txtHotkeyNext = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtHotkeyRandom = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ddlHotkeyNext = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ddlHotkeyRandom = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tabLicense = New System.Windows.Forms.TabPage()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.sbStatusBar = New LantaZa.ProgressStatus()
        Me.ddlPositionCalendarOptions = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.pnlCycleOptions.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabImages.SuspendLayout()
        Me.tabCalendar.SuspendLayout()
        Me.tabHotkeys.SuspendLayout()
        Me.tabLicense.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Images directory"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtImageDirectory
        '
        Me.txtImageDirectory.Location = New System.Drawing.Point(112, 8)
        Me.txtImageDirectory.Name = "txtImageDirectory"
        Me.txtImageDirectory.Size = New System.Drawing.Size(272, 20)
        Me.txtImageDirectory.TabIndex = 1
        '
        'btnChangeImage
        '
        Me.btnChangeImage.Location = New System.Drawing.Point(8, 236)
        Me.btnChangeImage.Name = "btnChangeImage"
        Me.btnChangeImage.Size = New System.Drawing.Size(424, 23)
        Me.btnChangeImage.TabIndex = 2
        Me.btnChangeImage.Text = "Change Image Now"
        '
        'btnImageDirectory
        '
        Me.btnImageDirectory.Location = New System.Drawing.Point(384, 8)
        Me.btnImageDirectory.Name = "btnImageDirectory"
        Me.btnImageDirectory.Size = New System.Drawing.Size(24, 20)
        Me.btnImageDirectory.TabIndex = 5
        Me.btnImageDirectory.Text = "..."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Cycle image every"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ddlCycleSpeed
        '
        Me.ddlCycleSpeed.Items.AddRange(New Object() {"1 minute", "5 minutes", "10 minutes", "30 minutes", "1 hour", "2 hours", "4 hours", "8 hours", "12 hours", "1 day"})
        Me.ddlCycleSpeed.Location = New System.Drawing.Point(112, 40)
        Me.ddlCycleSpeed.MaxDropDownItems = 12
        Me.ddlCycleSpeed.Name = "ddlCycleSpeed"
        Me.ddlCycleSpeed.Size = New System.Drawing.Size(80, 21)
        Me.ddlCycleSpeed.TabIndex = 7
        '
        'NotifyIcon
        '
        Me.NotifyIcon.ContextMenu = Me.IconContextMenu
        Me.NotifyIcon.Icon = CType(resources.GetObject("NotifyIcon.Icon"), System.Drawing.Icon)
        Me.NotifyIcon.Text = "LantaZa is running"
        Me.NotifyIcon.Visible = True
        '
        'IconContextMenu
        '
        Me.IconContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem6, Me.MenuItem1, Me.MenuItem2, Me.MenuItem7, Me.MenuItem3, Me.MenuItem4})
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Text = "Options"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "Switch to next picture"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "Switch to random picture"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 4
        Me.MenuItem7.Text = "Select image..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 6
        Me.MenuItem4.Text = "Exit LantaZa"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 23)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Select next image"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlCycleOptions
        '
        Me.pnlCycleOptions.Controls.Add(Me.rdoRandomly)
        Me.pnlCycleOptions.Controls.Add(Me.rdoSequentially)
        Me.pnlCycleOptions.Location = New System.Drawing.Point(112, 69)
        Me.pnlCycleOptions.Name = "pnlCycleOptions"
        Me.pnlCycleOptions.Size = New System.Drawing.Size(208, 24)
        Me.pnlCycleOptions.TabIndex = 11
        '
        'rdoRandomly
        '
        Me.rdoRandomly.Location = New System.Drawing.Point(104, 0)
        Me.rdoRandomly.Name = "rdoRandomly"
        Me.rdoRandomly.Size = New System.Drawing.Size(104, 24)
        Me.rdoRandomly.TabIndex = 1
        Me.rdoRandomly.Text = "Randomly"
        '
        'rdoSequentially
        '
        Me.rdoSequentially.Location = New System.Drawing.Point(0, 0)
        Me.rdoSequentially.Name = "rdoSequentially"
        Me.rdoSequentially.Size = New System.Drawing.Size(104, 24)
        Me.rdoSequentially.TabIndex = 0
        Me.rdoSequentially.Text = "Sequentially"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 23)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Show image name"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowImageName
        '
        Me.chkShowImageName.Location = New System.Drawing.Point(112, 104)
        Me.chkShowImageName.Name = "chkShowImageName"
        Me.chkShowImageName.Size = New System.Drawing.Size(16, 24)
        Me.chkShowImageName.TabIndex = 13
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabImages)
        Me.TabControl1.Controls.Add(Me.tabCalendar)
        Me.TabControl1.Controls.Add(Me.tabHotkeys)
        Me.TabControl1.Controls.Add(Me.tabLicense)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(424, 222)
        Me.TabControl1.TabIndex = 14
        '
        'tabImages
        '
        Me.tabImages.Controls.Add(Me.btnSelectImage)
        Me.tabImages.Controls.Add(Me.chkEnlargeImages)
        Me.tabImages.Controls.Add(Me.Label16)
        Me.tabImages.Controls.Add(Me.Label3)
        Me.tabImages.Controls.Add(Me.btnBackgroundColour)
        Me.tabImages.Controls.Add(Me.Label1)
        Me.tabImages.Controls.Add(Me.txtImageDirectory)
        Me.tabImages.Controls.Add(Me.btnImageDirectory)
        Me.tabImages.Controls.Add(Me.Label2)
        Me.tabImages.Controls.Add(Me.ddlCycleSpeed)
        Me.tabImages.Controls.Add(Me.chkShowImageName)
        Me.tabImages.Controls.Add(Me.Label4)
        Me.tabImages.Controls.Add(Me.pnlCycleOptions)
        Me.tabImages.Controls.Add(Me.Label5)
        Me.tabImages.Location = New System.Drawing.Point(4, 22)
        Me.tabImages.Name = "tabImages"
        Me.tabImages.Size = New System.Drawing.Size(416, 196)
        Me.tabImages.TabIndex = 0
        Me.tabImages.Text = "Images"
        '
        'btnSelectImage
        '
        Me.btnSelectImage.Location = New System.Drawing.Point(140, 163)
        Me.btnSelectImage.Name = "btnSelectImage"
        Me.btnSelectImage.Size = New System.Drawing.Size(136, 23)
        Me.btnSelectImage.TabIndex = 18
        Me.btnSelectImage.Text = "Select Specific Image..."
        Me.btnSelectImage.UseVisualStyleBackColor = True
        '
        'chkEnlargeImages
        '
        Me.chkEnlargeImages.Location = New System.Drawing.Point(112, 136)
        Me.chkEnlargeImages.Name = "chkEnlargeImages"
        Me.chkEnlargeImages.Size = New System.Drawing.Size(16, 24)
        Me.chkEnlargeImages.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 136)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 23)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Enlarge images to fit"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(272, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 23)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Background colour"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBackgroundColour
        '
        Me.btnBackgroundColour.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBackgroundColour.Location = New System.Drawing.Point(376, 104)
        Me.btnBackgroundColour.Name = "btnBackgroundColour"
        Me.btnBackgroundColour.Size = New System.Drawing.Size(32, 23)
        Me.btnBackgroundColour.TabIndex = 15
        '
        'tabCalendar
        '
        Me.tabCalendar.Controls.Add(Me.ddlPositionCalendarOptions)
        Me.tabCalendar.Controls.Add(Me.Label22)
        Me.tabCalendar.Controls.Add(Me.btnTodayColour)
        Me.tabCalendar.Controls.Add(Me.Label14)
        Me.tabCalendar.Controls.Add(Me.btnCalendarColour)
        Me.tabCalendar.Controls.Add(Me.Label13)
        Me.tabCalendar.Controls.Add(Me.Label12)
        Me.tabCalendar.Controls.Add(Me.ddlFontSizeOtherMonths)
        Me.tabCalendar.Controls.Add(Me.Label11)
        Me.tabCalendar.Controls.Add(Me.ddlFontSizeCurrentMonth)
        Me.tabCalendar.Controls.Add(Me.Label10)
        Me.tabCalendar.Controls.Add(Me.ddlFirstDayOfWeek)
        Me.tabCalendar.Controls.Add(Me.Label9)
        Me.tabCalendar.Controls.Add(Me.ddlFutureMonths)
        Me.tabCalendar.Controls.Add(Me.ddlPreviousMonths)
        Me.tabCalendar.Controls.Add(Me.Label8)
        Me.tabCalendar.Controls.Add(Me.Label7)
        Me.tabCalendar.Controls.Add(Me.chkShowCalendar)
        Me.tabCalendar.Controls.Add(Me.Label6)
        Me.tabCalendar.Controls.Add(Me.CalendarPositionPicker)
        Me.tabCalendar.Location = New System.Drawing.Point(4, 22)
        Me.tabCalendar.Name = "tabCalendar"
        Me.tabCalendar.Size = New System.Drawing.Size(416, 196)
        Me.tabCalendar.TabIndex = 1
        Me.tabCalendar.Text = "Calendar"
        '
        'btnTodayColour
        '
        Me.btnTodayColour.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTodayColour.Location = New System.Drawing.Point(328, 136)
        Me.btnTodayColour.Name = "btnTodayColour"
        Me.btnTodayColour.Size = New System.Drawing.Size(32, 23)
        Me.btnTodayColour.TabIndex = 30
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(216, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 23)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "Today highlight colour"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCalendarColour
        '
        Me.btnCalendarColour.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCalendarColour.Location = New System.Drawing.Point(128, 136)
        Me.btnCalendarColour.Name = "btnCalendarColour"
        Me.btnCalendarColour.Size = New System.Drawing.Size(32, 23)
        Me.btnCalendarColour.TabIndex = 28
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 136)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(128, 23)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Text colour"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(216, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(94, 23)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Calendar position"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ddlFontSizeOtherMonths
        '
        Me.ddlFontSizeOtherMonths.Items.AddRange(New Object() {"8", "10", "12", "14", "16", "18", "20"})
        Me.ddlFontSizeOtherMonths.Location = New System.Drawing.Point(328, 72)
        Me.ddlFontSizeOtherMonths.Name = "ddlFontSizeOtherMonths"
        Me.ddlFontSizeOtherMonths.Size = New System.Drawing.Size(80, 21)
        Me.ddlFontSizeOtherMonths.TabIndex = 25
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(216, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 23)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Other months text size"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ddlFontSizeCurrentMonth
        '
        Me.ddlFontSizeCurrentMonth.Items.AddRange(New Object() {"8", "10", "12", "14", "16", "18", "20"})
        Me.ddlFontSizeCurrentMonth.Location = New System.Drawing.Point(128, 72)
        Me.ddlFontSizeCurrentMonth.Name = "ddlFontSizeCurrentMonth"
        Me.ddlFontSizeCurrentMonth.Size = New System.Drawing.Size(80, 21)
        Me.ddlFontSizeCurrentMonth.TabIndex = 23
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 23)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Current month text size"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ddlFirstDayOfWeek
        '
        Me.ddlFirstDayOfWeek.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.ddlFirstDayOfWeek.Location = New System.Drawing.Point(128, 104)
        Me.ddlFirstDayOfWeek.Name = "ddlFirstDayOfWeek"
        Me.ddlFirstDayOfWeek.Size = New System.Drawing.Size(80, 21)
        Me.ddlFirstDayOfWeek.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 23)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Week starts on"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ddlFutureMonths
        '
        Me.ddlFutureMonths.Items.AddRange(New Object() {"0 months", "1 month", "2 months", "3 months", "4 months", "5 months", "6 months"})
        Me.ddlFutureMonths.Location = New System.Drawing.Point(328, 40)
        Me.ddlFutureMonths.Name = "ddlFutureMonths"
        Me.ddlFutureMonths.Size = New System.Drawing.Size(80, 21)
        Me.ddlFutureMonths.TabIndex = 19
        '
        'ddlPreviousMonths
        '
        Me.ddlPreviousMonths.Items.AddRange(New Object() {"0 months", "1 month", "2 months", "3 months", "4 months", "5 months", "6 months"})
        Me.ddlPreviousMonths.Location = New System.Drawing.Point(128, 40)
        Me.ddlPreviousMonths.Name = "ddlPreviousMonths"
        Me.ddlPreviousMonths.Size = New System.Drawing.Size(80, 21)
        Me.ddlPreviousMonths.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(216, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 23)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Show future months"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 23)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Show previous months"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowCalendar
        '
        Me.chkShowCalendar.Location = New System.Drawing.Point(128, 8)
        Me.chkShowCalendar.Name = "chkShowCalendar"
        Me.chkShowCalendar.Size = New System.Drawing.Size(16, 24)
        Me.chkShowCalendar.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 23)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Show calendar"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CalendarPositionPicker
        '
        Me.CalendarPositionPicker.ActiveColor = System.Drawing.SystemColors.Highlight
        Me.CalendarPositionPicker.CurrentPosition = "middle centre"
        Me.CalendarPositionPicker.InactiveColor = System.Drawing.SystemColors.Control
        Me.CalendarPositionPicker.Location = New System.Drawing.Point(328, 6)
        Me.CalendarPositionPicker.Name = "CalendarPositionPicker"
        Me.CalendarPositionPicker.Size = New System.Drawing.Size(26, 26)
        Me.CalendarPositionPicker.TabIndex = 27
        '
        'tabHotkeys
        '
        Me.tabHotkeys.Controls.Add(Me.txtHotkeyNext)
        Me.tabHotkeys.Controls.Add(Me.Label21)
        Me.tabHotkeys.Controls.Add(Me.txtHotkeyRandom)
        Me.tabHotkeys.Controls.Add(Me.Label20)
        Me.tabHotkeys.Controls.Add(Me.Label19)
        Me.tabHotkeys.Controls.Add(Me.ddlHotkeyNext)
        Me.tabHotkeys.Controls.Add(Me.Label18)
        Me.tabHotkeys.Controls.Add(Me.ddlHotkeyRandom)
        Me.tabHotkeys.Controls.Add(Me.Label17)
        Me.tabHotkeys.Location = New System.Drawing.Point(4, 22)
        Me.tabHotkeys.Name = "tabHotkeys"
        Me.tabHotkeys.Size = New System.Drawing.Size(416, 196)
        Me.tabHotkeys.TabIndex = 3
        Me.tabHotkeys.Text = "Hotkeys"
        '
        'txtHotkeyNext
        '
        Me.txtHotkeyNext.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHotkeyNext.Location = New System.Drawing.Point(204, 72)
        Me.txtHotkeyNext.MaxLength = 1
        Me.txtHotkeyNext.Name = "txtHotkeyNext"
        Me.txtHotkeyNext.Size = New System.Drawing.Size(24, 20)
        Me.txtHotkeyNext.TabIndex = 4
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(192, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 23)
        Me.Label21.TabIndex = 8
        Me.Label21.Text = "+"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHotkeyRandom
        '
        Me.txtHotkeyRandom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHotkeyRandom.Location = New System.Drawing.Point(204, 40)
        Me.txtHotkeyRandom.MaxLength = 1
        Me.txtHotkeyRandom.Name = "txtHotkeyRandom"
        Me.txtHotkeyRandom.Size = New System.Drawing.Size(24, 20)
        Me.txtHotkeyRandom.TabIndex = 2
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(192, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 23)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "+"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(128, 23)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "Hot key to switch to:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ddlHotkeyNext
        '
        Me.ddlHotkeyNext.Items.AddRange(New Object() {"Ctl + Shift", "Ctl + Alt", "Alt + Shift", "Ctl + Alt + Shift"})
        Me.ddlHotkeyNext.Location = New System.Drawing.Point(96, 72)
        Me.ddlHotkeyNext.Name = "ddlHotkeyNext"
        Me.ddlHotkeyNext.Size = New System.Drawing.Size(96, 21)
        Me.ddlHotkeyNext.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 72)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 23)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Next picture"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ddlHotkeyRandom
        '
        Me.ddlHotkeyRandom.Items.AddRange(New Object() {"Ctl + Shift", "Ctl + Alt", "Alt + Shift", "Ctl + Alt + Shift"})
        Me.ddlHotkeyRandom.Location = New System.Drawing.Point(96, 40)
        Me.ddlHotkeyRandom.Name = "ddlHotkeyRandom"
        Me.ddlHotkeyRandom.Size = New System.Drawing.Size(96, 21)
        Me.ddlHotkeyRandom.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 23)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Random picture"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabLicense
        '
        Me.tabLicense.Controls.Add(Me.Label15)
        Me.tabLicense.Controls.Add(Me.txtLicenseKey)
        Me.tabLicense.Location = New System.Drawing.Point(4, 22)
        Me.tabLicense.Name = "tabLicense"
        Me.tabLicense.Size = New System.Drawing.Size(416, 196)
        Me.tabLicense.TabIndex = 2
        Me.tabLicense.Text = "License"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 23)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "License key"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Location = New System.Drawing.Point(112, 16)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(272, 20)
        Me.txtLicenseKey.TabIndex = 3
        '
        'sbStatusBar
        '
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 264)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.Operation = ""
        Me.sbStatusBar.OperationStatus = ""
        Me.sbStatusBar.setProgressBar = 1
        Me.sbStatusBar.ShowPanels = True
        Me.sbStatusBar.Size = New System.Drawing.Size(440, 16)
        Me.sbStatusBar.SizingGrip = False
        Me.sbStatusBar.TabIndex = 4
        '
        'ddlPositionCalendarOptions
        '
        Me.ddlPositionCalendarOptions.Items.AddRange(New Object() {"Photo", "Screen"})
        Me.ddlPositionCalendarOptions.Location = New System.Drawing.Point(328, 102)
        Me.ddlPositionCalendarOptions.Name = "ddlPositionCalendarOptions"
        Me.ddlPositionCalendarOptions.Size = New System.Drawing.Size(80, 21)
        Me.ddlPositionCalendarOptions.TabIndex = 33
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(216, 102)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(128, 23)
        Me.Label22.TabIndex = 32
        Me.Label22.Text = "Position calendar on"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(440, 280)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.btnChangeImage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "LantaZa"
        Me.TopMost = True
        Me.pnlCycleOptions.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabImages.ResumeLayout(False)
        Me.tabImages.PerformLayout()
        Me.tabCalendar.ResumeLayout(False)
        Me.tabHotkeys.ResumeLayout(False)
        Me.tabHotkeys.PerformLayout()
        Me.tabLicense.ResumeLayout(False)
        Me.tabLicense.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
