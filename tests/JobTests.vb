''' <summary>One test for each thing a user does with LantaZa, through Form1 as the program joins it.</summary>
Public Class JobTests
    ''' <summary>
    ''' The primary screen's full bounds. The wallpaper is expected at this size, and images are
    ''' centred in it.
    ''' </summary>
    Private ReadOnly _screen As Rectangle = Screen.PrimaryScreen.Bounds
    ''' <summary>
    ''' The Win32 WM_HOTKEY message number, which a window receives when a hotkey registered for it
    ''' is pressed.
    ''' </summary>
    Private Const WM_HOTKEY As Integer = &H312

    <Fact>
    Public Sub Start()
        Dim before As Integer = User32Lines().Length
        WithLantaZa({"ImageDirectory", "", "CycleSpeed", "5 minutes", "FirstDayOfWeek", "Sunday", "CalendarPosition", "bottom left",
                     "BackgroundColour", Color.Navy.ToArgb.ToString, "HotkeyModifiersRandom", "Alt + Shift", "HotkeyRandom", "Q"}, Sub(form)
            ' The unlicensed start shows exactly one nag, and no message box appears.
            Assert.Equal(1, Nags)
            Assert.Empty(Messages)
            Assert.Equal("5 minutes", form.ddlCycleSpeed.SelectedItem)
            Assert.Equal("Sunday", form.ddlFirstDayOfWeek.SelectedItem)
            Assert.Equal("bottom left", form.CalendarPositionPicker.CurrentPosition)
            Assert.Equal(Color.Navy.ToArgb, form.btnBackgroundColour.BackColor.ToArgb)
            Assert.Equal("Alt + Shift", form.ddlHotkeyRandom.SelectedItem)
            Assert.True(form.DesktopTimer.Enabled)
            ' 5 minutes is 5 × 60 × 1000 = 300000 ms.
            Assert.Equal(300000, form.DesktopTimer.Interval)
            Assert.Equal("Width: " & _screen.Width & ", Height: " & _screen.Height, form.sbStatusBar.Operation)
            Dim lines As String() = User32Lines().Skip(before).ToArray()
            ' The Win32 modifier flags are Alt = 1, Ctrl = 2 and Shift = 4, so "Alt + Shift" gives
            ' 5. Key 81 is the virtual-key code of Q.
            Assert.Contains("user32: RegisterHotKey id 1 modifiers 5 key 81", lines)
            ' Id 2 is not set by this test, so it comes from the shipped config: 6 is Ctrl + Shift
            ' and 78 is N.
            Assert.Contains("user32: RegisterHotKey id 2 modifiers 6 key 78", lines)
        End Sub)
    End Sub

    <Fact>
    Public Sub ImageFolderLoadsJpegsOfItsSubfoldersOrSaysItIsMissing()
        ' Only the two .jpg files count, one of them in a subfolder. c.png is left out, so the
        ' status reads 2.
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Red, "sub/b.jpg", 40, 30, Color.Blue, "c.png", 40, 30, Color.Green)
        Dim other As String = MakeImages("d.jpg", 40, 30, Color.Red)
        WithLantaZa({}, Sub(form)
            TypeInto(form.txtImageDirectory, folder)
            Assert.Equal("Done - loaded 2 images", form.sbStatusBar.Operation)

            ' Builds a folder beside the exe with two images, which is then named only by its
            ' relative name.
            Dim beside As String = Path.Combine(Desktop.Folder, Path.GetFileName(other))
            Directory.CreateDirectory(beside)
            File.Copy(Path.Combine(other, "d.jpg"), Path.Combine(beside, "d.jpg"))
            File.Copy(Path.Combine(other, "d.jpg"), Path.Combine(beside, "e.jpg"))
            ' The current directory is moved elsewhere while the relative name is typed. A count
            ' of 2 therefore shows that the name is found beside the exe, not under the current
            ' directory.
            Environment.CurrentDirectory = RepoRoot
            TypeInto(form.txtImageDirectory, Path.GetFileName(beside))
            ' Restored at once, since later steps and tests build paths from the exe folder.
            Environment.CurrentDirectory = Desktop.Folder
            Assert.Equal("Done - loaded 2 images", form.sbStatusBar.Operation)

            ' Leaving the box with a folder that does not exist brings up this one message box,
            ' which the desktop loop answers.
            TypeInto(form.txtImageDirectory, Path.Combine(folder, "missing"))
            Assert.Equal({"Image directory does not exist"}, Messages)

            ' Setting Text without focus events loads nothing yet. The folder dialog, answered
            ' with OK, then loads the folder, and the status uses the singular for one image.
            form.txtImageDirectory.Text = other
            DialogAnswer = Sub(dialog) ClickButton(dialog, "OK")
            form.btnImageDirectory.PerformClick()
            Assert.Equal("Done - loaded 1 image", form.sbStatusBar.Operation)
        End Sub)
    End Sub

    <Fact>
    Public Sub ChangeImageNowFitsTheNextImageOnTheBackgroundWithWatermarkAndHandsItToTheDesktop()
        Dim folder As String = MakeImages("a.jpg", 400, 300, Color.FromArgb(200, 40, 40))
        Dim before As Integer = User32Lines().Length
        WithLantaZa({"ImageDirectory", folder, "BackgroundColour", Color.Navy.ToArgb.ToString, "ShowCalendar", "False"}, Sub(form)
            form.btnChangeImage.PerformClick()
            ' One nag comes at start and one more on this change, since the copy is unlicensed.
            Assert.Equal(2, Nags)
            Assert.Empty(Messages)
            Assert.Equal("Set to image 0 - " & Path.Combine(folder, "a.jpg"), form.sbStatusBar.Operation)
            Assert.Contains("user32: SystemParametersInfo wallpaper " & WallpaperFile, User32Lines().Skip(before))
            Using wallpaper As Bitmap = ReadWallpaper()
                Assert.Equal(_screen.Size, wallpaper.Size)
                ' The 400 × 300 image is smaller than the screen and is not enlarged, so it sits
                ' centred. On a 1920 × 1080 screen its left edge is (1920 − 400) \ 2 = 760.
                Dim image As New Rectangle((_screen.Width - 400) \ 2, (_screen.Height - 300) \ 2, 400, 300)
                ' Samples are taken three pixels inside and outside the corners, away from the
                ' edge where JPEG blurs. Right and Bottom are exclusive, so Right − 4 is the third
                ' pixel in and Right + 2 the third pixel out.
                Assert.True(Near(Color.FromArgb(200, 40, 40), wallpaper.GetPixel(image.Left + 3, image.Top + 3)))
                Assert.True(Near(Color.FromArgb(200, 40, 40), wallpaper.GetPixel(image.Right - 4, image.Bottom - 4)))
                Assert.True(Near(Color.Navy, wallpaper.GetPixel(image.Left - 3, image.Top - 3)))
                Assert.True(Near(Color.Navy, wallpaper.GetPixel(image.Right + 2, image.Bottom + 2)))
                ' The image's own green is 40. Counting pixels along its middle row with green
                ' above 150 therefore finds the watermark drawn over it.
                Dim watermark As Integer = Enumerable.Range(image.Left, image.Width).Count(Function(x) wallpaper.GetPixel(x, image.Top + 150).G > 150)
                Assert.True(watermark > 20, "no watermark across the unlicensed image")
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub CyclingSetsTheTimerWhoseTickChangesTheWallpaper()
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Red)
        WithLantaZa({"ImageDirectory", folder}, Sub(form)
            ' The two-second choice is added so that a tick comes within the wait below.
            form.ddlCycleSpeed.Items.Add("2 seconds")
            form.ddlCycleSpeed.SelectedItem = "2 seconds"
            Assert.Equal(2000, form.DesktopTimer.Interval)
            Assert.Equal("LantaZa is running - changing desktop every 2 seconds", form.NotifyIcon.Text)
            ' A mouse move over the tray icon turns its text into the time left, which is at most
            ' two seconds here.
            CallHidden(form.NotifyIcon, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
            Assert.Matches("^LantaZa is running\r\nNext change in 00:00:0[012]$", form.NotifyIcon.Text)
            ' Waits up to 12 s for a tick to set the wallpaper, polling the status bar.
            Wait(12000, Function() WallpaperSetTo(form, Path.Combine(folder, "a.jpg")))
            Assert.True(WallpaperSetTo(form, Path.Combine(folder, "a.jpg")))
            Assert.True(form.DesktopTimer.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub ColoursChosenInTheColourDialogAreUsedInTheWallpaper()
        Dim folder As String = MakeImages("a.jpg", 400, 300, Color.Black)
        WithLantaZa({"ShowCalendar", "True", "PositionCalendarRelative", "Screen", "CalendarPosition", "top left"}, Sub(form)
            ' Each answer is used only once, because AnswerDialogs clears DialogAnswer before
            ' calling it. Each button press therefore meets the choice set just before it.
            DialogAnswer = ChooseColour(Color.Lime)
            form.btnBackgroundColour.PerformClick()
            form.TabControl1.SelectedTab = form.tabCalendar
            DialogAnswer = ChooseColour(Color.Yellow)
            form.btnCalendarColour.PerformClick()
            DialogAnswer = ChooseColour(Color.Blue)
            form.btnTodayColour.PerformClick()
            form.SetWallpaper(Path.Combine(folder, "a.jpg"))
            Using wallpaper As Bitmap = ReadWallpaper()
                ' The bottom-right screen pixel lies outside the centred image, so it shows the
                ' chosen background.
                Assert.Equal(Color.Lime.ToArgb, wallpaper.GetPixel(_screen.Width - 1, _screen.Height - 1).ToArgb)
                Assert.False(Bounds(wallpaper, Color.Yellow).IsEmpty, "no calendar text in the chosen colour")
                Assert.False(Bounds(wallpaper, Color.FromArgb(0, 127, 128)).IsEmpty, "no today highlight in the chosen colour")
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub CalendarIsDrawnWherePickedWhenShown()
        Dim folder As String = MakeImages("a.jpg", 400, 300, Color.Black)
        WithLantaZa({"ShowCalendar", "False", "PositionCalendarRelative", "Screen", "CalendarColour", Color.Yellow.ToArgb.ToString}, Sub(form)
            form.SetWallpaper(Path.Combine(folder, "a.jpg"))
            Using wallpaper As Bitmap = ReadWallpaper()
                ' With the calendar hidden, no pixel has the calendar colour.
                Assert.True(Bounds(wallpaper, Color.Yellow).IsEmpty)
            End Using
            form.chkShowCalendar.Checked = True
            form.TabControl1.SelectedTab = form.tabCalendar
            form.CalendarPositionPicker.btnBottomRight.PerformClick()
            form.SetWallpaper(Path.Combine(folder, "a.jpg"))
            Using wallpaper As Bitmap = ReadWallpaper()
                Dim calendar As Rectangle = Bounds(wallpaper, Color.Yellow)
                ' Bottom right puts the calendar's top-left corner past both centre lines of the
                ' screen.
                Assert.True(calendar.Left > _screen.Width \ 2 AndAlso calendar.Top > _screen.Height \ 2, "calendar at " & calendar.ToString)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub HotkeysAreRegisteredAgainOnChangeAndTheirMessageSwitchesTheWallpaper()
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Red)
        WithLantaZa({"ImageDirectory", folder}, Sub(form)
            ' The random hotkey is cleared first and the lines are counted after it. Only the two
            ' re-registrations below are compared.
            form.txtHotkeyRandom.Text = "-"
            Dim before As Integer = User32Lines().Length
            form.ddlHotkeyNext.SelectedItem = "Ctl + Alt + Shift"
            form.txtHotkeyRandom.Text = "Q"
            ' Each change unregisters its id before registering it again. Ctrl + Alt + Shift is 7,
            ' and Q is registered with modifiers 3, which is Alt + Ctrl.
            Assert.Equal({"user32: UnregisterHotKey id 2", "user32: RegisterHotKey id 2 modifiers 7 key 78",
                          "user32: UnregisterHotKey id 1", "user32: RegisterHotKey id 1 modifiers 3 key 81"}, User32Lines().Skip(before))
            ' Delivers the hotkey message for id 2, the next-image hotkey, straight to the form's
            ' window procedure.
            CallHidden(form, "WndProc", Message.Create(form.Handle, WM_HOTKEY, New IntPtr(2), IntPtr.Zero))
            Assert.True(WallpaperSetTo(form, Path.Combine(folder, "a.jpg")))
        End Sub)
    End Sub

    <Fact>
    Public Sub TrayHidesTheMinimisedWindowRestoresItAndItsMenuWorks()
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Red)
        WithLantaZa({"ImageDirectory", folder}, Sub(form)
            form.WindowState = FormWindowState.Minimized
            ' Minimising hides the window and shows the tray icon. The wait polls until the form
            ' is hidden.
            Wait(3000, Function() Not form.Visible)
            Assert.False(form.Visible)
            Assert.True(form.NotifyIcon.Visible)
            ' Double-clicking the icon restores the window and hides the icon again.
            CallHidden(form.NotifyIcon, "OnDoubleClick", EventArgs.Empty)
            Wait(1000)
            Assert.True(form.Visible)
            Assert.Equal(FormWindowState.Normal, form.WindowState)
            Assert.False(form.NotifyIcon.Visible)

            form.WindowState = FormWindowState.Minimized
            Wait(3000, Function() Not form.Visible)
            form.MenuItem5.PerformClick()
            Wait(1000)
            Assert.True(form.Visible)
            form.MenuItem1.PerformClick()
            Assert.True(WallpaperSetTo(form, Path.Combine(folder, "a.jpg")))
            ' The status is cleared, so the next check shows that the second menu item set the
            ' wallpaper itself.
            form.sbStatusBar.Operation = ""
            form.MenuItem2.PerformClick()
            Assert.True(WallpaperSetTo(form, Path.Combine(folder, "a.jpg")))
            ' Exiting from the menu disposes the form, so the Finally in WithLantaZa skips its
            ' Close.
            form.MenuItem4.PerformClick()
            Assert.True(form.IsDisposed)
        End Sub)
    End Sub

    <Fact>
    Public Sub SelectedImageBecomesTheWallpaperWithNoFolderLoaded()
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Red, "b.jpg", 40, 30, Color.Blue)
        ' No folder is loaded, so the wallpaper can only come from the file chosen in the dialog.
        WithLantaZa({"ImageDirectory", ""}, Sub(form)
            DialogAnswer = ChooseFile(Path.Combine(folder, "a.jpg"))
            form.btnSelectImage.PerformClick()
            Assert.True(WallpaperSetTo(form, Path.Combine(folder, "a.jpg")))
            DialogAnswer = ChooseFile(Path.Combine(folder, "b.jpg"))
            ' This menu item opens the same file dialog, which is answered with the second file.
            form.MenuItem7.PerformClick()
            Assert.True(WallpaperSetTo(form, Path.Combine(folder, "b.jpg")))
            Assert.Empty(Messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub DroppedImagesEachBecomeTheWallpaper()
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Red, "b.jpg", 40, 30, Color.Blue)
        WithLantaZa({"ImageDirectory", ""}, Sub(form)
            Dim before As Integer = User32Lines().Length
            Dim files As String() = {Path.Combine(folder, "a.jpg"), Path.Combine(folder, "b.jpg")}
            Dim data As New DataObject(DataFormats.FileDrop, files)
            ' Raises the drop as the form's own handling would receive it, with both files in the
            ' drop data.
            CallHidden(form, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Equal(2, User32Lines().Skip(before).Count(Function(l) l.Contains("SystemParametersInfo")))
            Assert.True(WallpaperSetTo(form, files(1)))
            Assert.Empty(Messages)
        End Sub)
    End Sub

    <Fact>
    Public Sub LicenceKeyBoxRefusesInvalidAndExpiredKeys()
        WithLantaZa({}, Sub(form)
            ' Each text is checked when focus leaves the box. The plain text and the expired key
            ' give one message each, in that order.
            TypeInto(form.txtLicenseKey, "not a key")
            TypeInto(form.txtLicenseKey, ExpiredKey)
            Assert.Equal(2, Messages.Count)
            Assert.Equal("This license key is invalid", Messages(0))
            Assert.StartsWith("This license key has expired on ", Messages(1))
        End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedOnExitAndReadAtTheNextStart()
        OnDesktop(Sub()
            ' Nothing removes PositionCalendarRelative, so the config saved on exit shows the
            ' value the program used without it.
            Dim form As Form1 = StartLantaZa("PositionCalendarRelative", Nothing)
            form.ddlCycleSpeed.SelectedItem = "30 minutes"
            form.chkShowImageName.Checked = True
            form.TabControl1.SelectedTab = form.tabCalendar
            form.CalendarPositionPicker.btnBottomCentre.PerformClick()
            form.ddlHotkeyNext.SelectedItem = "Alt + Shift"
            form.txtImageDirectory.Text = "/no/such/folder"
            ' Closing writes the settings to the config beside the exe.
            form.Close()
            Dim saved As New Xml.XmlDocument
            saved.Load(Path.Combine(Folder, "LantaZa.config"))
            Assert.Equal("Photo", saved.SelectSingleNode("/configuration/appSettings/add[@key='PositionCalendarRelative']/@value").Value)
            Assert.Equal("bottom centre", saved.SelectSingleNode("/configuration/appSettings/add[@key='CalendarPosition']/@value").Value)

            ' StartAgain does not write the config, so the form reads back what the exit saved. A
            ' folder that does not exist is kept as typed.
            form = StartAgain()
            Try
                Assert.Equal("30 minutes", form.ddlCycleSpeed.SelectedItem)
                Assert.True(form.chkShowImageName.Checked)
                Assert.Equal("bottom centre", form.CalendarPositionPicker.CurrentPosition)
                Assert.Equal("Alt + Shift", form.ddlHotkeyNext.SelectedItem)
                Assert.Equal("/no/such/folder", form.txtImageDirectory.Text)
            Finally
                form.Close()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersANewerVersionOfTheFeed()
        ' The feed keeps running and only its data file changes. This start therefore sees a
        ' version later than its own.
        FeedVersion("1.0.1.0")
        Try
            WithLantaZa({}, Sub(form) Assert.Equal({"A new version (v 1.0.1.0) of this application is available." & vbCrLf & "Do you want to download it?"}, Messages))
        Finally
            ' Restores the usual version in Finally, so later starts get no offer even when the
            ' assertion fails.
            FeedVersion("1.0.0.0")
        End Try
    End Sub
End Class
