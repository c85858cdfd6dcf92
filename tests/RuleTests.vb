''' <summary>The rules, branches and error paths that the jobs rest on.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Full bounds of the primary screen, against which fitted and enlarged images are measured.
    ''' </summary>
    Private ReadOnly _screen As Rectangle = Screen.PrimaryScreen.Bounds
    ''' <summary>
    ''' Keeps the key's date in the future, so that in each row only the broken part is refused.
    ''' </summary>
    Private Const FutureTicks As String = "|3155378975999999999|"

    ''' <summary>
    ''' Each row changes one part of an otherwise valid plain key. The expected text is the start of
    ''' the error that names that part.
    ''' </summary>
    <Theory>
    <InlineData("1234|bss|1522756|1", "String has 4 parts")>
    <InlineData("999|bss|998001" & FutureTicks & "997002999", "Part 0.1")>
    <InlineData("12a4|bss|1522756" & FutureTicks & "1879080904", "Part 0.2")>
    <InlineData(" |bss|1522756" & FutureTicks & "1879080904", "Part 0.3")>
    <InlineData("1234|bsx|1522756" & FutureTicks & "1879080904", "Part 1.1")>
    <InlineData("1234| |1522756" & FutureTicks & "1879080904", "Part 1.3")>
    <InlineData("1234|bss|1522757" & FutureTicks & "1879080904", "Part 2.1")>
    <InlineData("1234|bss|15x2756" & FutureTicks & "1879080904", "Part 2.2")>
    <InlineData("1234|bss|" & FutureTicks & "1879080904", "Part 2.3")>
    <InlineData("1234|bss|1522756|x|1879080904", "Part 3.2")>
    <InlineData("1234|bss|1522756||1879080904", "Part 3.3")>
    <InlineData("1234|bss|1522756" & FutureTicks & "1879080905", "Part 4.1")>
    <InlineData("1234|bss|1522756" & FutureTicks & "18790x0904", "Part 4.2")>
    <InlineData("1234|bss|1522756" & FutureTicks & " ", "Part 4.3")>
    Public Sub LicenceCheckRefusesAKeyThatBreaksAnyPartOfTheFormat(ByVal plain As String, ByVal errorStart As String)
        ' The key is encrypted as a user would enter it. MethodInfo.Invoke writes the ByRef
        ' message and date back into the last two slots of this array.
        Dim args As Object() = {Form1.Encrypt(plain, LicenceCipher), "", Nothing}
        ' 3 is the result for a key refused as invalid.
        Assert.Equal(3, CInt(CallHidden(UnshownForm1(), "CheckLicenseKey", args)))
        Assert.StartsWith(errorStart, CStr(args(1)))
    End Sub

    <Fact>
    Public Sub LicenceCheckFindsAnExpiredKeyAndItsDate()
        Dim args As Object() = {ExpiredKey, "", Nothing}
        ' 1 is the expired result. The date written back is the one built into ExpiredKey.
        Assert.Equal(1, CInt(CallHidden(UnshownForm1(), "CheckLicenseKey", args)))
        Assert.Equal(New Date(2020, 1, 1), args(2))
        Assert.StartsWith("Expired on ", CStr(args(1)))
    End Sub

    <Fact>
    Public Sub KeyCipherWritesTwoHexDigitsACharacterAndDecryptsWhatItEncrypts()
        ' Each character becomes two hex digits, so two characters give four digits.
        Assert.Equal("000B", Form1.Encrypt("7r", LicenceCipher))
        ' The round trip keeps the separators and a space unchanged.
        Assert.Equal("1234|bss|7 ~", Form1.Decrypt(Form1.Encrypt("1234|bss|7 ~", LicenceCipher), LicenceCipher))
    End Sub

    <Fact>
    Public Sub UnlicensedCopyNagsAtStartAndEveryEighthSwitch()
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Red)
        ' ExpiredKey leaves the copy unlicensed, so the start shows its one nag.
        WithLantaZa({"LicenseKey", ExpiredKey, "ImageDirectory", folder}, Sub(form)
            Assert.Equal(1, Nags)
            ' Nags goes to 2 on the first switch and stays there for switches 2 to 8. It reaches 3
            ' on the ninth, eight switches after the first.
            For switch As Integer = 1 To 9
                form.MenuItem1.PerformClick()
                Assert.Equal(If(switch < 9, 2, 3), Nags)
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub NagEnablesOkAfterFiveSecondsOnlyWhenDelayed()
        OnDesktop(Sub()
            Dim nag As New Expiry
            ' Without the delay flag, OK is enabled as soon as the message is set.
            nag.ShowMessage("This copy of LantaZa will expire", "http://purchase.example/", False)
            Assert.True(nag.btnOK.Enabled)
            nag.ShowMessage("License key invalid", "http://purchase.example/", True)
            Assert.Contains("http://purchase.example/", nag.lblURL.Text)
            Dim shown As Date = Now
            ' With the delay, OK stays disabled after Show. The test then polls for up to 20 s and
            ' checks that about five seconds passed since Show.
            nag.Show()
            Assert.False(nag.btnOK.Enabled)
            Wait(20000, Function() nag.btnOK.Enabled)
            Assert.True(nag.btnOK.Enabled, "OK was not enabled within 20 s")
            Assert.True((Now - shown).TotalSeconds >= 4.9, "OK was enabled before the 5 s had passed")
            If Not nag.IsDisposed Then nag.Close()
        End Sub)
    End Sub

    <Theory>
    <InlineData("1.0.10.0", "1.0.9.0", True)>
    <InlineData("1.0.0.0", "1.1.0.0", False)>
    <InlineData("1.0.0.0", "1.0.0.0", False)>
    Public Sub LaterVersionIsFoundPartByPart(ByVal newVersion As String, ByVal currentVersion As String, ByVal later As Boolean)
        Assert.Equal(later, CallHidden(UnshownForm1(), "IsLaterVersion", newVersion, currentVersion))
    End Sub

    <Fact>
    Public Sub UpdateCheckIsSilentForAnOlderVersionAndSaysWhenTheFeedCannotBeRead()
        OnDesktop(Sub()
            ' The http_proxy set in OnDesktop routes the request to the local feed. An older
            ' version listed there gives no message, and the check needs no window.
            FeedVersion("0.9.0.0")
            Messages.Clear()
            CallHidden(UnshownForm1(), "CheckForUpdate")
            Assert.Empty(Messages)
            ' With the feed stopped, the request fails and the error message is shown.
            StopFeed()
            CallHidden(UnshownForm1(), "CheckForUpdate")
            Assert.Equal({"Error checking for newer version"}, Messages)
            ' The feed is started again for later tests.
            FeedVersion("1.0.0.0")
        End Sub)
    End Sub

    <Fact>
    Public Sub CycleTimerTakesSecondsMinutesHoursAndDays()
        WithLantaZa({}, Sub(form)
            ' The shortest choice is added here. Each choice is checked against its value in
            ' milliseconds, such as 2 hours = 2 × 3600 × 1000 = 7200000.
            form.ddlCycleSpeed.Items.Add("30 seconds")
            For Each choice In {("30 seconds", 30000), ("5 minutes", 300000), ("2 hours", 7200000), ("1 day", 86400000)}
                form.ddlCycleSpeed.SelectedItem = choice.Item1
                Assert.Equal(choice.Item2, form.DesktopTimer.Interval)
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub ImagesAreShrunkToFitOrEnlargedOnRequestKeepingTheirShapeAndNamed()
        ' The wide image is twice the screen width, and a quarter as tall as it is wide.
        Dim folder As String = MakeImages("wide.jpg", _screen.Width * 2, _screen.Width \ 2, Color.Red, "small.jpg", 100, 160, Color.Red)
        WithLantaZa({"BackgroundColour", Color.Navy.ToArgb.ToString, "ShowCalendar", "False"}, Sub(form)
            form.SetWallpaper(Path.Combine(folder, "wide.jpg"))
            Using wallpaper As Bitmap = ReadWallpaper()
                ' Shrunk to the screen width W, it keeps its 4:1 shape, so it is W \ 4 high and
                ' centred vertically. On a 1920 × 1080 screen it is 480 high and starts at y 300.
                Dim fitted As New Rectangle(0, (_screen.Height - _screen.Width \ 4) \ 2, _screen.Width, _screen.Width \ 4)
                ' Nearby colours count too, because JPEG shifts the red slightly at the edges.
                Dim image As Rectangle = Bounds(wallpaper, Color.Red, True)
                ' The drawn red must lie inside the expected rectangle and fill it except for a
                ' 2-pixel margin.
                Assert.True(fitted.Contains(image) AndAlso image.Contains(Rectangle.Inflate(fitted, -2, -2)), image.ToString)
            End Using
            form.chkEnlargeImages.Checked = True
            form.chkShowImageName.Checked = True
            ' With enlarging on, the 100 × 160 image grows to the screen height. On a 1080-high
            ' screen its width is 1080 × 100 \ 160 = 675, allowing a few pixels for rounding.
            form.SetWallpaper(Path.Combine(folder, "small.jpg"))
            Using wallpaper As Bitmap = ReadWallpaper()
                Dim image As Rectangle = Bounds(wallpaper, Color.Red, True)
                Assert.InRange(image.Height, _screen.Height - 2, _screen.Height)
                Assert.InRange(image.Width, _screen.Height * 100 \ 160 - 3, _screen.Height * 100 \ 160 + 1)
                Dim name As Rectangle = Bounds(wallpaper, Color.White)
                ' The image name is drawn in white near the image's bottom-left corner.
                Assert.True(name.Left - image.Left < 20 AndAlso name.Bottom > image.Bottom - 40, "no image name at " & name.ToString)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub FileThatIsNoImageIsRefusedWithAMessage()
        ' Called with no images, MakeImages returns a folder path it never created, so the folder
        ' is made here.
        Dim file As String = Path.Combine(MakeImages(), "broken.jpg")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "not an image")
        WithLantaZa({}, Sub(form)
            form.SetWallpaper(file)
            ' Exactly one message box appears, and it is the wallpaper error.
            Assert.StartsWith("There was an error setting the wallpaper", Assert.Single(Messages))
        End Sub)
    End Sub

    <Fact>
    Public Sub PositionPickerHighlightsExactlyThePickedCell()
        OnDesktop(Sub()
            Using host As New Form
                Dim picker As New PositionPicker
                host.Controls.Add(picker)
                host.Show()
                Dim cells As Button() = {picker.btnTopLeft, picker.btnTopCentre, picker.btnTopRight, picker.btnMiddleLeft, picker.btnMiddleCentre,
                                         picker.btnMiddleRight, picker.btnBottomLeft, picker.btnBottomCentre, picker.btnBottomRight}
                For Each cell As Button In cells
                    cell.PerformClick()
                    ' The expected position is the button name without "btn", lower-cased, with a
                    ' space before the column word. For example, btnBottomCentre gives "bottom
                    ' centre".
                    Assert.Equal(cell.Name.Substring(3).ToLower.Replace("centre", " centre").Replace("left", " left").Replace("right", " right"), picker.CurrentPosition)
                    ' After each click, exactly one cell carries the active colour.
                    Assert.Equal({cell}, cells.Where(Function(c) c.BackColor = picker.ActiveColor))
                Next
                ' Setting the position from code highlights its cell in the same way.
                picker.CurrentPosition = "top right"
                Assert.Equal({picker.btnTopRight}, cells.Where(Function(c) c.BackColor = picker.ActiveColor))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub CalendarIsPlacedAtEachPickedPositionOfTheScreenOrPhoto()
        Dim folder As String = MakeImages("a.jpg", 600, 500, Color.Black)
        WithLantaZa({"ShowCalendar", "True", "PositionCalendarRelative", "Screen", "CalendarColour", Color.Yellow.ToArgb.ToString,
                     "CalendarPreviousMonths", "0 months", "CalendarFutureMonths", "0 months"}, Sub(form)
            form.TabControl1.SelectedTab = form.tabCalendar
            ' The height of a bold 12-point sans-serif font is the tolerance unit for the
            ' calendar's margins.
            Dim cell As Integer = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold).Height
            ' The nine screen positions are measured against the working area. After them the
            ' option switches to Photo, and the centred 600 × 500 image becomes the area.
            For Each area As Rectangle In {New Rectangle(0, 0, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height),
                                           New Rectangle((_screen.Width - 600) \ 2, (_screen.Height - 500) \ 2, 600, 500)}
                For Each row As String In {"Top", "Middle", "Bottom"}
                    For Each column As String In {"Left", "Centre", "Right"}
                        CType(form.CalendarPositionPicker.Controls("btn" & row & column), Button).PerformClick()
                        form.SetWallpaper(Path.Combine(folder, "a.jpg"))
                        Using wallpaper As Bitmap = ReadWallpaper()
                            Dim calendar As Rectangle = Bounds(wallpaper, Color.Yellow)
                            Dim where As String = row & " " & column & " of " & area.ToString & ": " & calendar.ToString
                            Assert.True(calendar.Left >= area.Left AndAlso calendar.Right <= area.Right AndAlso calendar.Top >= area.Top AndAlso calendar.Bottom <= area.Bottom, where)
                            Select Case column
                                Case "Left" : Assert.InRange(calendar.Left - area.Left, 0, 10 + cell)
                                Case "Right" : Assert.InRange(area.Right - calendar.Right, 0, 5 + cell)
                                ' Left + Right − area.Left − area.Right is twice the offset of the
                                ' calendar's centre from the area's centre. A range of ±2 cells
                                ' therefore allows one cell either way.
                                Case "Centre" : Assert.InRange(calendar.Left + calendar.Right - area.Left - area.Right, -2 * cell, 2 * cell)
                            End Select
                            Select Case row
                                ' The top and bottom margins are at least 10 pixels.
                                Case "Top" : Assert.InRange(calendar.Top - area.Top, 10, 10 + cell)
                                Case "Bottom" : Assert.InRange(area.Bottom - calendar.Bottom, 10, 10 + 2 * cell)
                                Case "Middle" : Assert.InRange(calendar.Top + calendar.Bottom - area.Top - area.Bottom, -3 * cell, 3 * cell)
                            End Select
                        End Using
                    Next
                Next
                ' Switches the placement for the second area.
                form.ddlPositionCalendarOptions.SelectedItem = "Photo"
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub OtherMonthsFontSizesAndFirstDayOfWeekChangeTheDrawnCalendar()
        Dim folder As String = MakeImages("a.jpg", 40, 30, Color.Black)
        WithLantaZa({"ShowCalendar", "True", "PositionCalendarRelative", "Screen", "CalendarPosition", "top left", "CalendarColour", Color.Yellow.ToArgb.ToString,
                     "CalendarPreviousMonths", "0 months", "CalendarFutureMonths", "0 months", "FontSizeCurrentMonth", "12", "FirstDayOfWeek", "Sunday"}, Sub(form)
            Dim draw As Func(Of Rectangle) = Function()
                                                  form.SetWallpaper(Path.Combine(folder, "a.jpg"))
                                                  Using wallpaper As Bitmap = ReadWallpaper()
                                                      Return Bounds(wallpaper, Color.Yellow)
                                                  End Using
                                              End Function
            ' With no other months, Sunday as the first day and a 12-point font, this is the base
            ' size.
            Dim alone As Rectangle = draw()
            form.ddlFirstDayOfWeek.SelectedItem = "Wednesday"
            Dim wednesday As Rectangle = draw()
            ' Moving the first day of the week changes where the days fall, so the drawn box
            ' changes.
            Assert.NotEqual(alone, wednesday)
            form.ddlFontSizeCurrentMonth.SelectedItem = "20"
            Dim larger As Rectangle = draw()
            ' 20 over 12 is about 1.67, so the calendar must grow more than 1.4 times in each
            ' direction.
            Assert.True(larger.Height > wednesday.Height * 1.4 AndAlso larger.Width > wednesday.Width * 1.4, larger.ToString & " after " & wednesday.ToString)
            form.ddlPreviousMonths.SelectedItem = "2 months"
            form.ddlFutureMonths.SelectedItem = "2 months"
            Dim months As Rectangle = draw()
            ' Two months on each side must widen the calendar by more than 2 × 7 × 21 pixels.
            Assert.True(months.Width > larger.Width + 2 * 7 * 21, months.ToString & " after " & larger.ToString)
            form.ddlFutureMonths.Items.Add("12 months")
            form.ddlFutureMonths.SelectedItem = "12 months"
            Dim year As Rectangle = draw()
            ' Twelve future months must make the calendar taller than before.
            Assert.True(year.Height > months.Height, year.ToString & " after " & months.ToString)
        End Sub)
    End Sub
End Class
