Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

''' <summary>
''' Runs a wallpaper changer. It builds a list of JPEG paths from a folder tree. On a timer tick, a
''' hotkey, a tray menu item, a file drop or a button, it draws one image scaled and centred on a
''' background colour. It can overlay the file name, a watermark and a month calendar. It saves the
''' result as a bitmap beside the executable and makes that the desktop wallpaper. Settings are read
''' from an XML config file at load and written back on closing. A licence key check decides whether
''' the watermark is drawn.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Declarations "

    ''' <summary>
    ''' Sets the desktop wallpaper through the Windows user32 call; Auto marshals the path string in
    ''' the platform's character set.
    ''' </summary>
    Private Declare Auto Function SystemParametersInfo Lib "user32.dll" (ByVal uAction As Int32, _
     ByVal uParam As Int32, ByVal lpvParam As String, ByVal fuWinIni As Int32) As Int32

    ''' <summary>
    ''' The wallpaper action code is combined with two flags: one writes the change to the user
    ''' profile, the other broadcasts it so running programs pick up the new wallpaper.
    ''' </summary>
    Private Const SPI_SETDESKWALLPAPER As Int32 = 20
    Private Const SPIF_UPDATEINIFILE As Int32 = &H1
    Private Const SPIF_SENDWININICHANGE As Int32 = &H2

    'Hotkey declarations
    Public Const WM_HOTKEY As Integer = &H312

    ''' <summary>
    ''' Modifier bits for RegisterHotKey. Each is a distinct bit, so adding them, as
    ''' RegisterHotkey(ComboBox, TextBox, Integer) does, gives the same mask as Or-ing them.
    ''' </summary>
    Private Enum HotkeyModifierFlags
        MOD_ALT = &H1
        MOD_CONTROL = &H2
        MOD_SHIFT = &H4
        MOD_WIN = &H8
    End Enum

    ''' <summary>
    ''' Identifiers passed to RegisterHotKey. Windows hands the same value back in the WM_HOTKEY
    ''' wParam, which WndProc uses to choose a random or the next image.
    ''' </summary>
    Private Const HOTKEY_RANDOM As Integer = 1
    Private Const HOTKEY_NEXT As Integer = 2

    Public Declare Function RegisterHotkey Lib "user32" Alias "RegisterHotKey" (ByVal hwnd As IntPtr, ByVal Id As Integer, _
                                            <MarshalAs(UnmanagedType.U4)> _
                                            ByVal fsModifiers As Integer, _
                                            <MarshalAs(UnmanagedType.U4)> _
                                            ByVal vkey As Integer) As Boolean

    Public Declare Function UnregisterHotkey Lib "user32" Alias "UnregisterHotKey" (ByVal hwnd As IntPtr, ByVal Id As Integer) As Boolean
    Private Declare Auto Function GlobalAddAtom Lib "kernel32.dll" (ByVal lpString As String) As Int32

    ''' <summary>
    ''' Pixel margins from the edges of the drawn area, used for the image-name label and the
    ''' calendar position.
    ''' </summary>
    Const MARGIN_TOP As Integer = 10
    Const MARGIN_BOTTOM As Integer = 10
    Const MARGIN_LEFT As Integer = 10
    Const MARGIN_RIGHT As Integer = 5

    ''' <summary>
    ''' A single XML document shared by every instance. ConfigSetting loads it lazily, Form1_Load
    ''' loads it explicitly, and only SaveConfig writes it back.
    ''' </summary>
    Private Shared conf_objXML As Xml.XmlDocument

    Dim boolImageDirectoryValid As Boolean = False
    Dim _strImageDirectory As String
    ''' <summary>
    ''' Full paths of every JPEG found under the image directory. LoadImages resets it to an empty
    ''' array before filling it, and the switch methods index into it.
    ''' </summary>
    Dim _aryImages As String()
    ''' <summary>
    ''' Index of the image last shown from _aryImages. Sequential mode advances it before use, so
    ''' the first sequential switch shows index 1.
    ''' </summary>
    Dim _intCurrentImage As Integer = 0
    ''' <summary>
    ''' Counts wallpaper switches, so that expired-licence alerts appear only on every eighth
    ''' switch.
    ''' </summary>
    Dim _intImageSwitchCount As Integer = 0
    Dim _boolWireUpImageDDL As Boolean = True

    ''' <summary>
    ''' These fields hand images between SetWallpaper, ProcessImage and resampleImage. objImage must
    ''' be loaded before ProcessImage runs; ProcessImage fills objResizedImage through resampleImage
    ''' and then objProcessedImage. SetWallpaper disposes all three and closes fs afterwards.
    ''' </summary>
    Dim objImage As Image
    Dim objResizedImage As Bitmap
    Dim objProcessedImage As Bitmap
    Dim fs As FileStream

    ''' <summary>
    ''' Seeded from the clock; Mod 100000 keeps the seed between 0 and 99999, well inside Integer
    ''' range.
    ''' </summary>
    Dim objRandom As New Random(CInt(Now.Ticks Mod 100000))

    Dim strExecutablePath As String
    ''' <summary>
    ''' Primary-screen size at construction, shown in the status bar at load. SetWallpaper re-reads
    ''' both before each switch, so a resolution change is picked up.
    ''' </summary>
    Dim intWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
    Dim intHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
    ''' <summary>
    ''' Path of the bitmap that becomes the wallpaper. Form1_Load sets it next to the executable,
    ''' and every switch overwrites it.
    ''' </summary>
    Dim strImagePath As String

    ''' <summary>
    ''' When the desktop timer should next fire; the tray tooltip counts down to this moment.
    ''' </summary>
    Dim dtNextDateTime As Date

    ''' <summary>
    ''' One expiry-notice window, reused for every near-expiry warning.
    ''' </summary>
    Private _winExpiry As New Expiry
    ''' <summary>
    ''' Drives the watermark in ProcessImage. It starts as Unchecked, which counts as unlicensed
    ''' until the first check runs.
    ''' </summary>
    Private _licenseKeyStatus As LicenseKeyStatus = Form1.LicenseKeyStatus.Unchecked
    Private _licenseKeyCheckDate As Date = Today
    Private strError As String = ""
    Private dtExpiryDate As Date = Now
    Private _strLicenseKey As String = ""
    Private boolLicenseKeyValid As Boolean = False
    ''' <summary>
    ''' Product page shown in licence messages and in the watermark text.
    ''' </summary>
    Dim strURL As String = "http://www.renvorio.com/Products/LantaZa"

#End Region

#Region " Event handlers "

    ''' <summary>
    ''' Order matters here. The config is loaded before any control reads a setting, and the licence
    ''' is checked before any wallpaper can be drawn. A missing colour setting becomes 0, which
    ''' Color.FromArgb turns into fully transparent black.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadConfig()
        Me.txtLicenseKey.Text = ConfigSetting("LicenseKey")
        CheckLicenseKey(True, True)
        ' Calling txtImageDirectory_Leave directly below loads images only when this stored
        ' directory is non-empty. The remembered text is still Nothing, and VB string comparison
        ' treats Nothing as equal to an empty string.
        Me.txtImageDirectory.Text = ConfigSetting("ImageDirectory")
        Me.ddlCycleSpeed.SelectedItem = ConfigSetting("CycleSpeed")
        Me.btnBackgroundColour.BackColor = Color.FromArgb(NotNullInt(ConfigSetting("BackgroundColour")))
        Me.rdoSequentially.Checked = (ConfigSetting("SelectImage") = "Sequentially")
        Me.rdoRandomly.Checked = Not Me.rdoSequentially.Checked
        Me.chkShowImageName.Checked = (ConfigSetting("ShowImageName") = "True")
        Me.chkEnlargeImages.Checked = (ConfigSetting("EnlargeImages") = "True")
        Me.chkShowCalendar.Checked = (ConfigSetting("ShowCalendar") = "True")
        Me.ddlPreviousMonths.SelectedItem = ConfigSetting("CalendarPreviousMonths")
        Me.ddlFutureMonths.SelectedItem = ConfigSetting("CalendarFutureMonths")
        Me.ddlFirstDayOfWeek.SelectedItem = ConfigSetting("FirstDayOfWeek")
        Me.ddlFontSizeCurrentMonth.SelectedItem = ConfigSetting("FontSizeCurrentMonth")
        Me.ddlFontSizeOtherMonths.SelectedItem = ConfigSetting("FontSizeOtherMonths")
        Me.CalendarPositionPicker.CurrentPosition = ConfigSetting("CalendarPosition")
        Me.btnCalendarColour.BackColor = Color.FromArgb(NotNullInt(ConfigSetting("CalendarColour")))
        Me.btnTodayColour.BackColor = Color.FromArgb(NotNullInt(ConfigSetting("TodayColour")))
        Me.ddlPositionCalendarOptions.SelectedItem = ConfigSetting("PositionCalendarRelative")
        ' An empty or unrecognised stored value falls back to placing the calendar relative to the
        ' photo.
        If Me.ddlPositionCalendarOptions.SelectedItem = "" Then Me.ddlPositionCalendarOptions.SelectedItem = "Photo"

        'Trigger manual load of images
        Me.txtImageDirectory_Leave(sender, e)

        strExecutablePath = Application.ExecutablePath
        ' Keeps everything before the last directory separator, which is the executable's folder
        ' without a trailing separator; the composed bitmap is written into that folder.
        strExecutablePath = Strings.Left(strExecutablePath, strExecutablePath.LastIndexOf(Path.DirectorySeparatorChar))
        strImagePath = strExecutablePath.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar & "Wallpaper.bmp"

        'Set up hotkeys
        ddlHotkeyRandom.SelectedItem = ConfigSetting("HotkeyModifiersRandom")
        ddlHotkeyNext.SelectedItem = ConfigSetting("HotkeyModifiersNext")
        txtHotkeyRandom.Text = ConfigSetting("HotkeyRandom")
        txtHotkeyNext.Text = ConfigSetting("HotkeyNext")

        'Register the hotkey
        RegisterHotkey(ddlHotkeyRandom, txtHotkeyRandom, HOTKEY_RANDOM)
        ' Both hotkeys use fixed IDs. A stored key name that does not parse leaves that hotkey
        ' unregistered.
        RegisterHotkey(ddlHotkeyNext, txtHotkeyNext, HOTKEY_NEXT)
        ' Starts the switch timer from the stored cycle speed.
        SetDesktopTimer()

        sbStatusBar.Operation = "Width: " & intWidth & ", Height: " & intHeight

        'Now check for new version
        CheckForUpdate()
    End Sub

    ''' <summary>
    ''' Builds the modifier mask by searching the lower-cased combo box text for "ctl", "alt" and
    ''' "shift"; an item reading "Ctl + Shift" gives 2 + 4 = 6. An item must be selected, since
    ''' SelectedItem is read without a check. The call inside resolves to the Declare overload of
    ''' the same name because its first argument is a window handle.
    ''' </summary>
    Private Sub RegisterHotkey(ByVal ddlHotKey As ComboBox, ByVal txtHotkey As TextBox, ByVal intID As Integer)
        'Register the hotkey
        Dim oHotkeyModifiers As HotkeyModifierFlags

        If ddlHotKey.SelectedItem.ToString.ToLower.IndexOf("ctl") > -1 Then
            oHotkeyModifiers = oHotkeyModifiers + HotkeyModifierFlags.MOD_CONTROL
        End If
        If ddlHotKey.SelectedItem.ToString.ToLower.IndexOf("alt") > -1 Then
            oHotkeyModifiers = oHotkeyModifiers + HotkeyModifierFlags.MOD_ALT
        End If
        If ddlHotKey.SelectedItem.ToString.ToLower.IndexOf("shift") > -1 Then
            oHotkeyModifiers = oHotkeyModifiers + HotkeyModifierFlags.MOD_SHIFT
        End If

        'A text that names no key (yet) registers nothing
        Dim oKey As Keys
        ' Enum.TryParse also accepts a plain number, which is passed through as that virtual-key
        ' value. The Boolean result of the Windows call is not examined.
        If System.Enum.TryParse(txtHotkey.Text, oKey) Then RegisterHotkey(Handle, intID, oHotkeyModifiers, CInt(oKey))
    End Sub

    ''' <summary>
    ''' Removes the registration for this window and ID. Callers do this before re-registering
    ''' because RegisterHotKey keeps an older hotkey with the same window and ID alongside a new
    ''' one.
    ''' </summary>
    Private Sub UnregisterHotkey(ByVal intID As Integer)
        UnregisterHotkey(Handle, intID)
    End Sub

    ''' <summary>
    ''' Checks the key in the text box and stores the results in the fields _licenseKeyStatus,
    ''' strError and dtExpiryDate; the last two are passed ByRef to the overload. A valid or
    ''' temporary key that expires within 14 days shows the shared expiry window, but only when
    ''' boolAlertExpiry is set. An invalid key always shows a message; an expired one shows it only
    ''' when boolAlertExpired is set.
    ''' </summary>
    Private Sub CheckLicenseKey(Optional ByVal boolAlertExpiry As Boolean = True, Optional ByVal boolAlertExpired As Boolean = True)
        _licenseKeyStatus = CheckLicenseKey(NotNull(Me.txtLicenseKey.Text), strError, dtExpiryDate)
        If _licenseKeyStatus = LicenseKeyStatus.Valid OrElse _licenseKeyStatus = LicenseKeyStatus.Temporary Then
            ' For example, an expiry 10 days ahead is earlier than now plus 14 days, so the
            ' warning appears; one 20 days ahead does not.
            If boolAlertExpiry AndAlso dtExpiryDate < Now.AddDays(14) Then
                _winExpiry.ShowMessage("This copy of LantaZa will expire on " & dtExpiryDate.ToString, Me.strURL, False)
                _winExpiry.TopMost = True
                _winExpiry.ShowDialog(Me)
            End If
        Else
            If (boolAlertExpired AndAlso _licenseKeyStatus = LicenseKeyStatus.Expired) OrElse _licenseKeyStatus = LicenseKeyStatus.Invalid Then
                'License key is invalid
                Select Case _licenseKeyStatus
                    Case Form1.LicenseKeyStatus.Expired
                        ' Replaces the overload's part-by-part diagnostic with text meant for the
                        ' user.
                        strError = "This copy of LantaZa expired on " & dtExpiryDate.ToString
                    Case Form1.LicenseKeyStatus.Invalid
                        strError = "License key invalid"
                End Select
                ' A fresh window is created each time, and its last argument is True, unlike the
                ' near-expiry call.
                Dim _win As New Expiry
                _win.ShowMessage(strError, Me.strURL, True)
                _win.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decrypts the key and checks five "|"-separated parts in order. A failure returns Invalid
    ''' with strError naming the part and check: .1 for a bad value, .2 for a parse failure, .3 for
    ''' an empty part. Part 0 must be 1000 to 9999, part 1 a fixed marker, part 2 equal to part 0
    ''' squared, part 3 the expiry in DateTime ticks, and part 4 equal to part 2 times part 0. For
    ''' example, part 0 = 1234 needs part 2 = 1522756 and part 4 = 1879080904.
    ''' </summary>
    Private Function CheckLicenseKey(ByVal strKey As String, ByRef strError As String, ByRef dtExpiryDate As Date) As LicenseKeyStatus
        Try
            _licenseKeyCheckDate = Today
            Dim strKeyPlain As String = Decrypt(strKey, "7y67bpl[&^&TOYuyd8o7((*^TRY$Cty4plc56VTY&%$CYpo;.sx")
            Dim strParts As String() = Split(strKeyPlain, "|")
            ' VB Split on an empty string returns one empty element, so an empty key fails here
            ' with "String has 1 parts".
            If strParts.Length <> 5 Then
                strError = "String has " & strParts.Length & " parts"
                Return Form1.LicenseKeyStatus.Invalid
            End If
            ' Long keeps part 0 cubed, which is up to about 10^12, from overflowing.
            Dim lngPart0, lngPart1, lngPart2, lngPart3, lngPart4 As Long
            If Len(Trim(strParts(0))) > 0 Then
                Try
                    lngPart0 = Long.Parse(Trim(strParts(0)))
                    If lngPart0 > 9999 OrElse lngPart0 < 1000 Then
                        strError = "Part 0.1 = '" & lngPart0 & "'"
                        Return Form1.LicenseKeyStatus.Invalid
                    End If
                Catch
                    strError = "Part 0.2 = '" & Trim(strParts(0)) & "'"
                    Return Form1.LicenseKeyStatus.Invalid
                End Try
            Else
                strError = "Part 0.3 = '" & Trim(strParts(0)) & "'"
                Return Form1.LicenseKeyStatus.Invalid
            End If
            If Len(Trim(strParts(1))) > 0 Then
                Try
                    ' A string comparison cannot throw, so only the literal check decides this
                    ' part.
                    If Trim(strParts(1)) <> "bss" Then
                        strError = "Part 1.1 = '" & Trim(strParts(1)) & "'"
                        Return Form1.LicenseKeyStatus.Invalid
                    End If
                Catch
                    strError = "Part 1.2 = '" & Trim(strParts(1)) & "'"
                    Return Form1.LicenseKeyStatus.Invalid
                End Try
            Else
                strError = "Part 1.3 = '" & Trim(strParts(1)) & "'"
                Return Form1.LicenseKeyStatus.Invalid
            End If
            If Len(Trim(strParts(2))) > 0 Then
                Try
                    lngPart2 = Long.Parse(Trim(strParts(2)))
                    If lngPart2 <> lngPart0 * lngPart0 Then
                        strError = "Part 2.1 = '" & Trim(strParts(2)) & "'"
                        Return Form1.LicenseKeyStatus.Invalid
                    End If
                Catch
                    strError = "Part 2.2 = '" & Trim(strParts(2)) & "'"
                    Return Form1.LicenseKeyStatus.Invalid
                End Try
            Else
                strError = "Part 2.3 = '" & Trim(strParts(2)) & "'"
                Return Form1.LicenseKeyStatus.Invalid
            End If
            If Len(Trim(strParts(3))) > 0 Then
                Try
                    lngPart3 = Long.Parse(Trim(strParts(3)))
                    ' Part 3 is read as raw ticks. A negative or too-large value makes the Date
                    ' constructor throw, which the Catch below reports as Part 3.2.
                    Dim dtExpiryDateIn As New Date(lngPart3)
                    ' Zero ticks equals Nothing for a Date, so a key whose expiry part is 0 is
                    ' turned into a temporary key.
                    If dtExpiryDateIn = Nothing Then
                        'Temp license key
                        dtExpiryDate = Now.AddDays(5)
                        Dim strLine As String = ""
                        Dim lngKey As Long = New Random().Next(1000, 9999)
                        strLine = lngKey & "|" & "bss" & "|" & lngKey * lngKey & "|" & dtExpiryDate.Ticks & "|" & lngKey * lngKey * lngKey
                        ConfigSetting("LicenseKey") = Encrypt(strLine, "7y67bpl[&^&TOYuyd8o7((*^TRY$Cty4plc56VTY&%$CYpo;.sx")
                        'Save the key
                        SaveConfig()
                        Return Form1.LicenseKeyStatus.Temporary
                    Else
                        ' The ByRef date is set before the expiry test, so callers can show the
                        ' date of an expired key.
                        dtExpiryDate = dtExpiryDateIn
                    End If
                    If dtExpiryDateIn < Now Then
                        strError = "Expired on '" & dtExpiryDateIn.ToString & "'"
                        Return Form1.LicenseKeyStatus.Expired
                    End If
                Catch
                    strError = "Part 3.2 = '" & Trim(strParts(3)) & "'"
                    Return Form1.LicenseKeyStatus.Invalid
                End Try
            Else
                strError = "Part 3.3 = '" & Trim(strParts(3)) & "'"
                Return Form1.LicenseKeyStatus.Invalid
            End If
            If Len(Trim(strParts(4))) > 0 Then
                Try
                    lngPart4 = Long.Parse(Trim(strParts(4)))
                    ' Example: with part 0 = 1000, part 2 must be 1000000 and part 4 must be
                    ' 1000000000.
                    If lngPart4 <> lngPart2 * lngPart0 Then
                        strError = "Part 4.1 = '" & Trim(strParts(4)) & "'"
                        Return Form1.LicenseKeyStatus.Invalid
                    End If
                Catch
                    strError = "Part 4.2 = '" & Trim(strParts(4)) & "'"
                    Return Form1.LicenseKeyStatus.Invalid
                End Try
            Else
                strError = "Part 4.3 = '" & Trim(strParts(4)) & "'"
                Return Form1.LicenseKeyStatus.Invalid
            End If
            ' Reached only when all five parts pass and the expiry has not yet passed.
            Return Form1.LicenseKeyStatus.Valid
        Catch ex As Exception
            strError = ex.Message
            Return Form1.LicenseKeyStatus.Invalid
        End Try
    End Function

    ''' <summary>
    ''' Valid and Temporary are both treated as licensed wherever the status is tested; Unchecked,
    ''' Expired and Invalid all get the watermark.
    ''' </summary>
    Private Enum LicenseKeyStatus
        Valid = 0
        Expired = 1
        Temporary = 2
        Invalid = 3
        Unchecked = 4
    End Enum

    ''' <summary>
    ''' XORs each character code with the key character at the same position, cycling through the
    ''' key. Each result is written as upper-case hex padded to two digits, so the output is twice
    ''' the input length. Example: input code 65 with key code 3 gives 66, written "42". Decrypt
    ''' reverses this with the same key.
    ''' </summary>
    Friend Shared Function Encrypt(ByVal strIn As String, ByVal strKey As String) As String
        ' Encrypts strIn with the XOR encryption Algorythm with the key strKey
        ' for more information see: http://en.wikipedia.org/wiki/XOR_cipher
        Dim lngLenIn As Integer = Len(strIn)
        Dim lngLenKey As Integer = Len(strKey)
        Dim lngPosIn As Integer, lngPosKey As Integer
        Dim lngNumIn As Integer, lngNumKey As Integer
        Dim lngXOR As Integer, strHEX As String
        Dim strOut As String = ""
        ' loop through the string one simbol at a time
        For lngPosIn = 1 To lngLenIn
            ' free pray through the key
            lngPosKey = ((lngPosIn - 1) Mod lngLenKey) + 1
            ' retrieve ASCII codes
            lngNumIn = Asc(Mid(strIn, lngPosIn, 1))
            lngNumKey = Asc(Mid(strKey, lngPosKey, 1))
            ' triggers and the actual XOR function
            lngXOR = lngNumIn Xor lngNumKey
            ' convert to HEX NB: padded with zero in order to have 2 bytes
            strHEX = Hex$(lngXOR).PadLeft(2, "0")
            ' append to the output string
            strOut = strOut & strHEX
        Next lngPosIn
        ' return the encrypted string
        Encrypt = strOut
    End Function

    ''' <summary>
    ''' Reads the input two hex digits at a time, XORs each byte with the cycling key character and
    ''' turns the result back into a character.
    ''' </summary>
    Friend Shared Function Decrypt(ByVal strIn As String, ByVal strKey As String) As String
        ' Decrypts strIn with the XOR encryption Algorythm with the key strKey
        ' for more information see: http://en.wikipedia.org/wiki/XOR_cipher
        Dim lngLenIn As Integer = Len(strIn) / 2 ' each byte now has to bytes, so half as many
        Dim lngLenKey As Integer = Len(strKey)
        Dim lngPosIn As Integer, lngPosKey As Integer
        Dim lngNumIn As Integer, lngNumKey As Integer
        Dim lngXOR As Integer, strText As String
        Dim strHex As String 'HEX values, making 2 characters inot 1 byte
        Dim strOut As String = "" ' resulting string
        ' again, loop throug the string
        For lngPosIn = 1 To lngLenIn
            ' free pray through the key
            lngPosKey = ((lngPosIn - 1) Mod lngLenKey) + 1
            ' retrieve HEX value from input
            strHex = "&H" & Mid(strIn, ((lngPosIn * 2) - 1), 2)
            ' convert from HEX to DEC value
            lngNumIn = CInt(Val(strHex))
            ' retrieve ASCII value of the key
            lngNumKey = Asc(Mid(strKey, lngPosKey, 1))
            ' triggers and the actual XOR function
            lngXOR = lngNumIn Xor lngNumKey
            ' convert the result back to a Character
            strText = Chr(lngXOR)
            ' append to the output string
            strOut = strOut & strText
        Next lngPosIn
        ' return the decrypted string
        Decrypt = strOut
    End Function

    ''' <summary>
    ''' Remembers the key on entry, so Leave validates only when the text has actually changed.
    ''' </summary>
    Private Sub txtLicenseKey_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicenseKey.Enter
        _strLicenseKey = txtLicenseKey.Text
    End Sub

    ''' <summary>
    ''' Validates a changed key at once and reports expired or invalid keys. It sets only
    ''' boolLicenseKeyValid, so the watermark status changes at the next CheckLicenseKey(Boolean,
    ''' Boolean) call, which runs on every wallpaper switch.
    ''' </summary>
    Private Sub txtLicenseKey_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicenseKey.Leave
        If Me.txtLicenseKey.Text <> _strLicenseKey Then
            ' These locals shadow the fields of the same names, so this check leaves the fields
            ' strError, dtExpiryDate and _licenseKeyStatus untouched.
            Dim strError As String = ""
            Dim dtExpiryDate As Date
            Dim _licenseKeyStatus As LicenseKeyStatus = CheckLicenseKey(Me.txtLicenseKey.Text, strError, dtExpiryDate)
            Select Case _licenseKeyStatus
                Case Form1.LicenseKeyStatus.Expired
                    boolLicenseKeyValid = False
                    MsgBox("This license key has expired on " & dtExpiryDate.ToString)
                Case Form1.LicenseKeyStatus.Invalid
                    boolLicenseKeyValid = False
                    MsgBox("This license key is invalid")
                Case Form1.LicenseKeyStatus.Valid, Form1.LicenseKeyStatus.Temporary
                    boolLicenseKeyValid = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Remembers the directory text on entry, for the change test in Leave.
    ''' </summary>
    Private Sub txtImageDirectory_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageDirectory.Enter
        _strImageDirectory = Me.txtImageDirectory.Text
    End Sub
    ''' <summary>
    ''' Reloads the image list only when the text changed. A path that does not exist as typed is
    ''' retried relative to the executable's folder, so "Images" finds an Images folder next to the
    ''' program.
    ''' </summary>
    Private Sub txtImageDirectory_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageDirectory.Leave
        If Me.txtImageDirectory.Text <> _strImageDirectory Then
            'See if it exists
            If Directory.Exists(Me.txtImageDirectory.Text) Then
                boolImageDirectoryValid = True
                LoadImages()
            Else
                'Maybe the user entered just the subdirectory of the application
                Dim strExecutablePath As String = Application.ExecutablePath
                strExecutablePath = Strings.Left(strExecutablePath, strExecutablePath.LastIndexOf(Path.DirectorySeparatorChar))
                If Directory.Exists(strExecutablePath.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar & Me.txtImageDirectory.Text) Then
                    boolImageDirectoryValid = True
                    LoadImages()
                Else
                    boolImageDirectoryValid = False
                    MsgBox("Image directory does not exist")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts the browser at the current text. On OK the list is reloaded here directly, because
    ''' setting the text in code does not raise Leave.
    ''' </summary>
    Private Sub btnImageDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageDirectory.Click
        'Show the folder browser to select a folder
        Me.ImageDirectoryBrowser.SelectedPath = Me.txtImageDirectory.Text
        Me.ImageDirectoryBrowser.ShowNewFolderButton = True
        Me.ImageDirectoryBrowser.Description = "Select the directory that contains your images"
        Select Case ImageDirectoryBrowser.ShowDialog
            Case DialogResult.OK
                Me.txtImageDirectory.Text = ImageDirectoryBrowser.SelectedPath
                LoadImages()
        End Select
    End Sub

    ''' <summary>
    ''' Empties the list first, because the recursive overload appends to the existing array and
    ''' reads its Length. The folder choice repeats the Leave rule: the text as typed if that folder
    ''' exists, otherwise the same text relative to the executable's folder. IIf evaluates both
    ''' branches, so the combined path is built even when it is not used.
    ''' </summary>
    Private Sub LoadImages()
        ReDim _aryImages(-1)
        LoadImages(IIf(Directory.Exists(Me.txtImageDirectory.Text), Me.txtImageDirectory.Text, Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), Me.txtImageDirectory.Text)))
        ' The status says "image" for exactly one file and "images" otherwise, zero included.
        sbStatusBar.Operation = "Done - loaded " & _aryImages.Length & " image" & IIf(_aryImages.Length = 1, "", "s")
        sbStatusBar.Refresh()
    End Sub

    ''' <summary>
    ''' Appends this folder's JPEGs, then recurses depth first into each subfolder, so a folder's
    ''' own files come before those of its subfolders. A folder that does not exist adds nothing.
    ''' </summary>
    Private Sub LoadImages(ByVal strDirectory As String)
        sbStatusBar.Operation = "Loading images from " & strDirectory
        sbStatusBar.Refresh()
        System.Threading.Thread.Sleep(10)
        If Directory.Exists(strDirectory) Then
            Dim strFiles As String() = Directory.GetFiles(strDirectory, "*.jpg")
            Dim intLen As Integer = _aryImages.Length
            ' UBound of an empty array is −1, so no files leaves the size unchanged. With 3
            ' entries already and 2 new files, the upper bound becomes 4, a length of 5.
            ReDim Preserve _aryImages(intLen + UBound(strFiles))
            Dim intFileCount As Integer
            For intFileCount = 0 To UBound(strFiles)
                _aryImages(intLen + intFileCount) = strFiles(intFileCount)
            Next
            'Now search subdirectories
            Dim strDirectories As String() = Directory.GetDirectories(strDirectory)
            For intFileCount = 0 To strDirectories.Length - 1
                Me.LoadImages(strDirectories(intFileCount))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Goes through the same path as a timer tick, so the countdown also restarts.
    ''' </summary>
    Private Sub btnChangeImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeImage.Click
        DesktopTimer_Tick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Chooses the mode from the radio buttons. Hotkeys and tray items call the two methods
    ''' directly, whatever this setting is.
    ''' </summary>
    Private Sub SetWallpaper()
        'Check which radio button is selected
        If rdoSequentially.Checked Then
            SetWallpaperNext()
        Else
            SetWallpaperRandom()
        End If
    End Sub

    ''' <summary>
    ''' Applies the colour only on OK; the new background shows at the next switch.
    ''' </summary>
    Private Sub btnBackgroundColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackgroundColour.Click
        ColorDialog.Color = btnBackgroundColour.BackColor
        ColorDialog.FullOpen = True
        Select Case ColorDialog.ShowDialog
            Case DialogResult.OK
                btnBackgroundColour.BackColor = ColorDialog.Color
        End Select
    End Sub

    ''' <summary>
    ''' Each switch rechecks the licence with near-expiry alerts off. Expired alerts show on
    ''' switches 1, 9, 17 and so on, where the count Mod 8 = 1; invalid keys are reported on every
    ''' switch. The index advances before use, so with 3 images the order is 1, 2, 0, 1. An empty
    ''' list changes nothing but still runs the check.
    ''' </summary>
    Private Sub SetWallpaperNext()
        _intImageSwitchCount += 1
        CheckLicenseKey(False, _intImageSwitchCount Mod 8 = 1)
        If Not _aryImages Is Nothing AndAlso _aryImages.Length > 0 Then
            'Setting the wallpaper sequentially through the images
            _intCurrentImage = ((_intCurrentImage + 1) Mod _aryImages.Length)
            SetWallpaper(_aryImages(_intCurrentImage))
        End If
    End Sub

    ''' <summary>
    ''' Next excludes its upper bound, giving an index from 0 to Length − 1; the same image can come
    ''' up twice in a row.
    ''' </summary>
    Private Sub SetWallpaperRandom()
        _intImageSwitchCount += 1
        CheckLicenseKey(False, _intImageSwitchCount Mod 8 = 1)
        If Not _aryImages Is Nothing AndAlso _aryImages.Length > 0 Then
            'Setting the wallpaper randomly
            _intCurrentImage = objRandom.Next(0, _aryImages.Length)
            SetWallpaper(_aryImages(_intCurrentImage))
        End If
    End Sub

    ''' <summary>
    ''' Loads the file and composes it at the primary screen's current size with ProcessImage. The
    ''' result is saved as a bitmap at strImagePath, and Windows is told to use that file. The inner
    ''' Finally releases the images and the stream whether or not composition succeeds. The outer
    ''' Catch turns any failure into a message box, so the caller carries on.
    ''' </summary>
    Friend Sub SetWallpaper(ByVal strImageFile As String)
        Try
            Try
                Me.fs = New FileStream(strImageFile, FileMode.Open, FileAccess.Read)
                ' The stream stays open until Finally, because GDI+ may keep reading from the
                ' source stream for as long as the image exists.
                Me.objImage = Image.FromStream(fs, True, False)
                Me.intWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
                Me.intHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

                'Resize this image to the vertical display size
                Me.ProcessImage(strImageFile, intWidth, intHeight, 100, Me.chkShowImageName.Checked, Me.btnBackgroundColour.BackColor)

                ' Saving as a bitmap overwrites the previous wallpaper file each time.
                Me.objProcessedImage.Save(Me.strImagePath, ImageFormat.Bmp)

                SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, Me.strImagePath, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
            Finally
                'Tidy up resources
                If Not Me.objImage Is Nothing Then Me.objImage.Dispose()
                If Not Me.objProcessedImage Is Nothing Then Me.objProcessedImage.Dispose()
                If Not Me.objResizedImage Is Nothing Then Me.objResizedImage.Dispose()
                ' Clearing the fields means the next switch starts with no leftover image objects.
                Me.objImage = Nothing
                Me.objProcessedImage = Nothing
                Me.objResizedImage = Nothing
                If Not Me.fs Is Nothing Then Me.fs.Close()
                Me.fs = Nothing
            End Try
            sbStatusBar.Operation = "Set to image " & _intCurrentImage & " - " & strImageFile

        Catch ex As Exception
            MsgBox("There was an error setting the wallpaper: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the screen-sized objProcessedImage. It decides the target size, has resampleImage
    ''' produce the scaled and annotated copy, centres it on the background colour, and then draws
    ''' the calendar over it if that option is enabled.
    ''' </summary>
    Friend Sub ProcessImage(ByVal strFileName As String, ByVal intMaxWidth As Integer, ByVal intMaxHeight As Integer, ByVal intJPEGQuality As Integer, ByVal boolShowImageName As Boolean, ByVal cBackgroundColour As Color)
        Try
            Me.objProcessedImage = New Bitmap(intMaxWidth, intMaxHeight)

            Dim intOriginalWidth As Integer = Me.objImage.Width
            Dim intOriginalHeight As Integer = Me.objImage.Height
            Dim dblScreenRatio As Double = intMaxWidth / intMaxHeight
            Dim intWidth As Integer = intOriginalWidth
            Dim intHeight As Integer = intOriginalHeight

            '--------------------------------------------------------
            'Calculate the new height and width of the image.
            '--------------------------------------------------------

            'If any part of the display image is NOT within the 
            'MaxWidth or MaxHeight, resize the image.
            If intOriginalWidth > intMaxWidth OrElse intOriginalHeight > intMaxHeight OrElse Me.chkEnlargeImages.Checked Then
                ' Compares the image's aspect ratio with the screen's. On 1920x1080 (ratio ≈
                ' 1.778), a 4000x2000 image has 4000 > 3556, so it is width-limited to 1920x960. A
                ' 800x600 image with enlarging on has 800 < 1067, so it is height-limited to
                ' 1440x1080. Without enlarging, an image that already fits keeps its own size.
                If intOriginalWidth > CInt(intOriginalHeight * dblScreenRatio) Then
                    'Set width to max, calculate height
                    'To maintain original aspect ratio.
                    intWidth = intMaxWidth
                    intHeight = (intOriginalHeight * intWidth) / intOriginalWidth
                Else
                    'Set height to max, calculate width
                    'To maintain original aspect ratio.
                    intHeight = intMaxHeight
                    intWidth = (intOriginalWidth * intHeight) / intOriginalHeight
                End If
            End If

            ' The watermark is drawn whenever the status is neither Valid nor Temporary, which
            ' includes Unchecked.
            resampleImage(strFileName, intWidth, intHeight, (Not _licenseKeyStatus = LicenseKeyStatus.Valid AndAlso Not _licenseKeyStatus = LicenseKeyStatus.Temporary), boolShowImageName)

            'Ensure the quality of the new graph is high.
            Dim gfx As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Me.objProcessedImage)
            gfx.InterpolationMode = InterpolationMode.HighQualityBicubic
            gfx.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

            ' The background fills the whole screen bitmap and shows as bars around an image that
            ' does not fill it.
            gfx.Clear(cBackgroundColour)
            'Draw the image on the screen.
            Dim rect As New Rectangle(CInt((intMaxWidth - intWidth) / 2), CInt((intMaxHeight - intHeight) / 2), intWidth, intHeight)
            gfx.DrawImage(Me.objResizedImage, rect, New Rectangle(0, 0, intWidth, intHeight), GraphicsUnit.Pixel)
            Me.objResizedImage.Dispose()
            gfx.Dispose()

            'Draw the calendar over the resized image
            If Me.chkShowCalendar.Checked Then
                Dim rectCalendar As Rectangle
                ' "Screen" uses the working area's width and height from origin 0,0. Any other
                ' choice places the calendar inside the drawn image's rectangle.
                If Me.ddlPositionCalendarOptions.SelectedItem = "Screen" Then
                    rectCalendar = New Rectangle(0, 0, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)
                Else
                    rectCalendar = rect
                End If
                Dim gfxCalendar As System.Drawing.Graphics = Graphics.FromImage(Me.objProcessedImage)
                Me.DrawCalendar(gfxCalendar, rectCalendar)
                gfxCalendar.Dispose()
            End If
        Catch ex As Exception
            ' Shows the full exception and rethrows, so SetWallpaper then shows its own message as
            ' well.
            MsgBox(ex.ToString)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Draws objImage scaled into a new bitmap of exactly the target size, then adds the optional
    ''' name and watermark. Each text is first drawn as a half-transparent black copy offset by 2
    ''' pixels, which forms a shadow under the visible text.
    ''' </summary>
    Private Sub resampleImage(ByVal strFileName As String, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal boolWatermark As Boolean, ByVal boolShowImageName As Boolean)
        Me.objResizedImage = New Bitmap(intWidth, intHeight)
        Dim gfx As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Me.objResizedImage)
        gfx.InterpolationMode = InterpolationMode.HighQualityBicubic
        gfx.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
        gfx.SmoothingMode = SmoothingMode.HighQuality
        gfx.DrawImage(Me.objImage, New Rectangle(0, 0, intWidth, intHeight))

        Dim solidBrushBackground As New SolidBrush(Color.FromArgb(128, 0, 0, 0))
        If boolShowImageName Then
            'Write the background then the foreground
            Dim fntName As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold)
            Dim strName As String = Path.GetFileName(strFileName)
            ' The name sits at the bottom left: x = 10, y = height − 10 − font height; the shadow
            ' is 2 pixels right and down.
            gfx.DrawString(strName, fntName, solidBrushBackground, MARGIN_LEFT + 2, intHeight - MARGIN_BOTTOM - fntName.Height + 2)
            gfx.DrawString(strName, fntName, Brushes.White, MARGIN_LEFT, intHeight - MARGIN_BOTTOM - fntName.Height)
            fntName.Dispose()
        End If
        If boolWatermark Then
            'Unlicensed copies carry a watermark across the middle of the image
            Dim fntWatermark As New Font(FontFamily.GenericSansSerif, Math.Max(8, intWidth \ 40), FontStyle.Bold)
            Dim fmtFormat As New StringFormat() : fmtFormat.Alignment = StringAlignment.Center : fmtFormat.LineAlignment = StringAlignment.Center
            Dim strWatermark As String = "Unlicensed copy of LantaZa" & vbCrLf & "Purchase a license at " & Me.strURL
            ' White at alpha 192, so the photo still shows through the watermark text.
            Dim solidBrushWatermark As New SolidBrush(Color.FromArgb(192, 255, 255, 255))
            gfx.DrawString(strWatermark, fntWatermark, solidBrushBackground, New RectangleF(2, 2, intWidth, intHeight), fmtFormat)
            gfx.DrawString(strWatermark, fntWatermark, solidBrushWatermark, New RectangleF(0, 0, intWidth, intHeight), fmtFormat)
            solidBrushWatermark.Dispose() : fntWatermark.Dispose() : fmtFormat.Dispose()
        End If
        solidBrushBackground.Dispose()
        gfx.Dispose()
    End Sub

    ''' <summary>
    ''' Width of one day column: 2 × font size + 5. Size 10 gives 25, so a seven-column month is 175
    ''' wide.
    ''' </summary>
    Private Function GetCalendarWidth(ByVal intFontSize As Integer) As Integer
        Return (intFontSize * 2) + 5
    End Function

    ''' <summary>
    ''' Returns the height DrawCalendar(Graphics, Integer, Integer, Integer, Integer) will use for
    ''' that month, cell × (extra week rows + 4) + 5. The two must agree, because this value
    ''' positions the block before drawing, while the drawing method's own return value stacks the
    ''' months.
    ''' </summary>
    Private Function GetCalendarHeight(ByVal intMonthOffset As Integer, ByVal intFontSize As Integer) As Integer
        'Get the number of rows
        Dim dtMonth As Date = Today.AddMonths(intMonthOffset)
        Dim lngCellHeight As Integer
        Dim fntCalendar As New Font(FontFamily.GenericSansSerif, intFontSize, FontStyle.Bold)
        lngCellHeight = fntCalendar.Height()
        fntCalendar.Dispose()
        ' The combo text must be a DayOfWeek name such as "Monday", or Parse throws.
        Dim oFirstDayOfWeek As System.DayOfWeek = System.Enum.Parse(GetType(System.DayOfWeek), Me.ddlFirstDayOfWeek.SelectedItem)
        'Determine the first day of the month
        Dim intRows, intFirstDayOffset As Integer, dtCurrent As Date
        dtCurrent = New Date(dtMonth.Year, dtMonth.Month, 1)
        intFirstDayOffset = dtCurrent.DayOfWeek
        For intRow As Integer = 1 To Date.DaysInMonth(dtMonth.Year, dtMonth.Month)
            ' A new row starts on each day after the 1st that falls on the chosen first weekday.
            ' In a 31-day month whose 1st is a Wednesday, with Sunday first, days 5, 12, 19 and 26
            ' open rows, so intRows = 4 and the height is 8 × cell + 5.
            If ((intFirstDayOffset + intRow - 1) Mod 7) = oFirstDayOfWeek AndAlso intRow > 1 Then intRows = intRows + 1
        Next
        Return (lngCellHeight * (intRows + 2)) + 5 + (lngCellHeight * 2)
    End Function

    ''' <summary>
    ''' Lays out up to three columns from left to right: earlier months stacked oldest first, then
    ''' the current month, then later months stacked. The picker's "vertical horizontal" text, such
    ''' as "bottom right", positions the whole group inside rect. Widths come from GetCalendarWidth
    ''' and heights from GetCalendarHeight. An unrecognised word leaves that offset at 0 from rect's
    ''' edge.
    ''' </summary>
    Private Sub DrawCalendar(ByRef gfx As System.Drawing.Graphics, ByVal rect As Rectangle)
        Dim lngX As Integer = 0, lngY As Integer = 0, lngCurrent As Integer
        Dim lngPreviousHeight As Integer = 0, lngNextHeight As Integer = 0
        Dim lngCurrentMonthHeight As Integer = GetCalendarHeight(0, ddlFontSizeCurrentMonth.SelectedItem)
        Dim strHorizontalPositioning As String = CalendarPositionPicker.CurrentPosition.Split(" "c)(1)
        Dim strVerticalPositioning As String = CalendarPositionPicker.CurrentPosition.Split(" "c)(0)
        ' The earlier column includes 10 px of spacing, and the current block is 5 px narrower
        ' than seven columns. Counts such as "2 months" are parsed from the text before the first
        ' space, and "0 months" disables that column.
        Dim lngPreviousWidth As Integer = IIf(ddlPreviousMonths.SelectedItem <> "0 months", GetCalendarWidth(ddlFontSizeOtherMonths.SelectedItem) * 7 + 10, 0)
        Dim lngNextWidth As Integer = IIf(ddlFutureMonths.SelectedItem <> "0 months", GetCalendarWidth(ddlFontSizeOtherMonths.SelectedItem) * 7, 0)
        Dim lngCurrentMonthWidth As Integer = (GetCalendarWidth(ddlFontSizeCurrentMonth.SelectedItem) * 7) - 5

        If lngPreviousWidth > 0 Then
            For lngCurrent = Int32.Parse(ddlPreviousMonths.SelectedItem.Substring(0, ddlPreviousMonths.SelectedItem.IndexOf(" "))) * -1 To -1
                lngPreviousHeight += GetCalendarHeight(lngCurrent, ddlFontSizeOtherMonths.SelectedItem)
            Next
        End If
        If lngNextWidth > 0 Then
            For lngCurrent = 1 To Int32.Parse(ddlFutureMonths.SelectedItem.Substring(0, ddlFutureMonths.SelectedItem.IndexOf(" ")))
                lngNextHeight += GetCalendarHeight(lngCurrent, ddlFontSizeOtherMonths.SelectedItem)
            Next
        End If

        'Depending on the element chosen for the position, set the X
        Select Case strHorizontalPositioning
            Case "left"
                lngX = MARGIN_LEFT
            Case "right"
                ' Example with font 10 for the current month, 8 for others, 2 earlier and 1 later
                ' month: the widths are 157, 147 and 170. In a 1920-wide rect, x = 1920 − 5 − 157
                ' − 147 − 170 = 1441.
                lngX = rect.Width - MARGIN_RIGHT - lngPreviousWidth - lngNextWidth - lngCurrentMonthWidth
            Case "centre"
                lngX = (rect.Width / 2) - ((lngPreviousWidth + lngNextWidth + lngCurrentMonthWidth) / 2)
        End Select
        lngX += rect.X

        'Depending on the element chosen for the position, set the Y
        Select Case strVerticalPositioning
            Case "top"
                lngY = MARGIN_TOP
            Case "bottom"
                ' Puts the bottom of the tallest column 10 px above rect's bottom edge.
                lngY = rect.Height - MARGIN_BOTTOM - Math.Max(Math.Max(lngPreviousHeight, lngNextHeight), lngCurrentMonthHeight)
            Case "middle"
                lngY = (rect.Height / 2) - (Math.Max(Math.Max(lngPreviousHeight, lngNextHeight), lngCurrentMonthHeight) / 2)
        End Select
        lngY += rect.Y

        If lngPreviousWidth > 0 Then
            Dim lngY1 As Integer = lngY
            For lngCurrent = Int32.Parse(ddlPreviousMonths.SelectedItem.Substring(0, ddlPreviousMonths.SelectedItem.IndexOf(" "))) * -1 To -1
                ' Each month's returned height moves the next month down, so the stack follows the
                ' actual row counts.
                lngY1 += DrawCalendar(gfx, lngCurrent, ddlFontSizeOtherMonths.SelectedItem, lngX, lngY1)
            Next
            lngX += lngPreviousWidth
        End If
        DrawCalendar(gfx, 0, ddlFontSizeCurrentMonth.SelectedItem, lngX, lngY)
        lngX += lngCurrentMonthWidth
        If lngNextWidth > 0 Then
            Dim lngY1 As Integer = lngY
            For lngCurrent = 1 To Int32.Parse(ddlFutureMonths.SelectedItem.Substring(0, ddlFutureMonths.SelectedItem.IndexOf(" ")))
                lngY1 += DrawCalendar(gfx, lngCurrent, ddlFontSizeOtherMonths.SelectedItem, lngX, lngY1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws one month at intX,intY: the heading, the weekday letters and the day numbers, each
    ''' with a shadow. Today's number in the current month gets a circle behind it. Numbers are
    ''' centre-aligned at intX + column × width, so the first column's text extends half a column
    ''' left of intX. Returns the height drawn.
    ''' </summary>
    Private Function DrawCalendar(ByVal gfx As System.Drawing.Graphics, ByVal intMonthOffset As Integer, ByVal intFontSize As Integer, ByVal intX As Integer, ByVal intY As Integer) As Integer
        Dim lngX As Integer, lngY As Integer
        Dim lngColWidth As Integer = GetCalendarWidth(intFontSize)
        Dim dTime As Date, fntCalendar As Font, fmtFormat As StringFormat
        Dim solidBrushForeground As SolidBrush = New SolidBrush(Me.btnCalendarColour.BackColor), solidBrushBackground As New SolidBrush(Color.FromArgb(128, 0, 0, 0))
        Dim solidBrushBackground1 As New SolidBrush(Color.FromArgb(128, Me.btnTodayColour.BackColor.R, Me.btnTodayColour.BackColor.G, Me.btnTodayColour.BackColor.B))
        Dim penForeground As Pen = New Pen(solidBrushForeground, 0.5)
        fntCalendar = New Font(FontFamily.GenericSansSerif, intFontSize, FontStyle.Bold)
        fmtFormat = New StringFormat() : fmtFormat.Alignment = StringAlignment.Center
        Dim lngCellHeight As Integer = fntCalendar.Height()
        Dim oFirstDayOfWeek As System.DayOfWeek = System.Enum.Parse(GetType(System.DayOfWeek), Me.ddlFirstDayOfWeek.SelectedItem)
        Dim strDaysOfWeek() As String = {"S", "M", "T", "W", "T", "F", "S"}
        Dim intRows, intFirstDayOffset As Integer, dtCurrent As Date
        dTime = Today.AddMonths(intMonthOffset)
        ' The heading shows the month name and year; the current month also shows today's day
        ' number.
        Dim strText As String = MonthName(dTime.Month()) & IIf(intMonthOffset = 0, " " & dTime.Day, "") & ", " & dTime.Year
        'Write the background for the month name
        gfx.DrawString(strText, fntCalendar, solidBrushBackground, intX + ((lngColWidth * 6) / 2) + 2, intY + 2, fmtFormat)
        'Write the month name
        gfx.DrawString(strText, fntCalendar, solidBrushForeground, intX + ((lngColWidth * 6) / 2) + 2, intY, fmtFormat)

        'Write the days of the week
        For intCol As Integer = 0 To 6
            ' Rotates the letters so the chosen first weekday heads column 0. With Monday first,
            ' column 0 shows index 1, "M", and column 6 shows index 0, "S".
            Dim intColOffset As Integer = (intCol + CInt(oFirstDayOfWeek)) Mod 7
            'Write the background then the foreground
            gfx.DrawString(strDaysOfWeek(intColOffset), fntCalendar, solidBrushBackground, intX + (intCol * lngColWidth) + 2, intY + lngCellHeight + 5 + 2, fmtFormat)
            gfx.DrawString(strDaysOfWeek(intColOffset), fntCalendar, solidBrushForeground, intX + (intCol * lngColWidth), intY + lngCellHeight + 5, fmtFormat)
        Next
        intRows = 0
        'Determine the first day of the month
        dtCurrent = New Date(dTime.Year, dTime.Month, 1)
        intFirstDayOffset = dtCurrent.DayOfWeek()
        For intRow As Integer = 1 To Date.DaysInMonth(dTime.Year, dTime.Month)
            If ((intFirstDayOffset + intRow - 1) Mod 7) = oFirstDayOfWeek AndAlso intRow > 1 Then intRows = intRows + 1
            ' The column is the weekday minus the first weekday, wrapped into 0–6. With Monday
            ' first, a Sunday (0) lands in column (0 − 1 + 7) Mod 7 = 6.
            lngX = intX + (((intFirstDayOffset + intRow - 1) - CInt(oFirstDayOfWeek) + 7) Mod 7) * lngColWidth
            ' Day rows begin below the heading and the weekday row: two cell heights plus a 5 px
            ' gap.
            lngY = intY + ((lngCellHeight * intRows) + ((lngCellHeight * 2) + 5))
            ' Only the current month marks today, with a half-transparent fill in the chosen
            ' colour and a thin outline.
            If intMonthOffset = 0 AndAlso intRow = Today.Day Then
                'Today's date
                gfx.FillEllipse(solidBrushBackground1, New Rectangle(lngX - lngColWidth / 2, lngY, lngColWidth, lngCellHeight))
                gfx.DrawEllipse(penForeground, New Rectangle(lngX - lngColWidth / 2, lngY, lngColWidth, lngCellHeight))
            End If
            'Write the background then the foreground
            gfx.DrawString(intRow, fntCalendar, solidBrushBackground, lngX + 2, lngY + 2, fmtFormat)
            gfx.DrawString(intRow, fntCalendar, solidBrushForeground, lngX, lngY, fmtFormat)
        Next
        solidBrushForeground.Dispose() : solidBrushBackground.Dispose() : solidBrushBackground1.Dispose()
        penForeground.Dispose() : fntCalendar.Dispose() : fmtFormat.Dispose()

        ' lngY still holds the last day's row top, so adding two cell heights gives the full block
        ' height, matching GetCalendarHeight.
        Return (lngY - intY) + lngCellHeight * 2
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Replaces the shared document with a fresh load of the config file beside the executable. A
    ''' missing or malformed file throws to the caller, except inside the ConfigSetting getter,
    ''' which catches it and returns "".
    ''' </summary>
    Private Shared Sub LoadConfig()
        Dim strExecutablePath As String = Application.ExecutablePath
        strExecutablePath = Strings.Left(strExecutablePath, strExecutablePath.LastIndexOf(Path.DirectorySeparatorChar))
        conf_objXML = New Xml.XmlDocument
        conf_objXML.Load(strExecutablePath.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar & "LantaZa.config")

    End Sub

    ''' <summary>
    ''' Writes the whole document back over the same file.
    ''' </summary>
    Private Shared Sub SaveConfig()
        Dim strExecutablePath As String = Application.ExecutablePath
        strExecutablePath = Strings.Left(strExecutablePath, strExecutablePath.LastIndexOf(Path.DirectorySeparatorChar))
        conf_objXML.Save(strExecutablePath.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar & "LantaZa.config")
    End Sub

    ''' <summary>
    ''' Each setting is the value attribute of an add element under /configuration/appSettings,
    ''' found by an XPath on its key. The getter loads the document on first use and returns "" for
    ''' a missing key or any error. The setter does not load, so it needs LoadConfig to have run and
    ''' the appSettings element to exist.
    ''' </summary>
    Friend Shared Property ConfigSetting(ByVal strKey As String) As String
        Get
            Try
                If conf_objXML Is Nothing Then LoadConfig()
                Return conf_objXML.SelectSingleNode("/configuration/appSettings/add[@key='" & strKey & "']/@value").Value
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            'store the setting
            Dim oSetting As Xml.XmlNode
            oSetting = conf_objXML.SelectSingleNode("/configuration/appSettings/add[@key='" & strKey & "']/@value")
            If oSetting Is Nothing Then
                'Create a new one
                oSetting = conf_objXML.CreateElement("add")
                ' The new element already carries the value, so the assignment after this block
                ' only sets the same value again.
                conf_objXML.SelectSingleNode("/configuration/appSettings").AppendChild(oSetting)
                Dim oAttribute As Xml.XmlAttribute = conf_objXML.CreateAttribute("key")
                oAttribute.Value = strKey
                oSetting.Attributes.Append(oAttribute)
                oAttribute = conf_objXML.CreateAttribute("value")
                oAttribute.Value = Value
                oSetting.Attributes.Append(oAttribute)
            End If
            conf_objXML.SelectSingleNode("/configuration/appSettings/add[@key='" & strKey & "']/@value").Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Unregisters both hotkeys, stores every option as text and saves once. Booleans are stored as
    ''' "True"/"False", matching the comparisons in Form1_Load. Colours are stored as ToArgb
    ''' integers, such as −16777216 for opaque black, which NotNullInt and FromArgb turn back into
    ''' colours.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.UnregisterHotkey(HOTKEY_RANDOM)
        Me.UnregisterHotkey(HOTKEY_NEXT)

        ConfigSetting("LicenseKey") = Me.txtLicenseKey.Text
        ConfigSetting("ImageDirectory") = Me.txtImageDirectory.Text
        ConfigSetting("CycleSpeed") = Me.ddlCycleSpeed.SelectedItem
        ConfigSetting("BackgroundColour") = Me.btnBackgroundColour.BackColor.ToArgb
        ConfigSetting("SelectImage") = IIf(Me.rdoSequentially.Checked, "Sequentially", "Randomly")
        ConfigSetting("ShowImageName") = Me.chkShowImageName.Checked.ToString
        ConfigSetting("EnlargeImages") = Me.chkEnlargeImages.Checked.ToString
        ConfigSetting("ShowCalendar") = Me.chkShowCalendar.Checked.ToString
        ConfigSetting("CalendarPreviousMonths") = Me.ddlPreviousMonths.SelectedItem
        ConfigSetting("CalendarFutureMonths") = Me.ddlFutureMonths.SelectedItem
        ConfigSetting("FirstDayOfWeek") = Me.ddlFirstDayOfWeek.SelectedItem
        ConfigSetting("FontSizeCurrentMonth") = Me.ddlFontSizeCurrentMonth.SelectedItem
        ConfigSetting("FontSizeOtherMonths") = Me.ddlFontSizeOtherMonths.SelectedItem
        ConfigSetting("CalendarPosition") = Me.CalendarPositionPicker.CurrentPosition
        ConfigSetting("PositionCalendarRelative") = Me.ddlPositionCalendarOptions.SelectedItem
        ConfigSetting("CalendarColour") = Me.btnCalendarColour.BackColor.ToArgb
        ConfigSetting("TodayColour") = Me.btnTodayColour.BackColor.ToArgb

        ConfigSetting("HotkeyModifiersRandom") = Me.ddlHotkeyRandom.SelectedItem
        ConfigSetting("HotkeyModifiersNext") = Me.ddlHotkeyNext.SelectedItem
        ConfigSetting("HotkeyRandom") = Me.txtHotkeyRandom.Text
        ConfigSetting("HotkeyNext") = Me.txtHotkeyNext.Text
        SaveConfig()
    End Sub

    ''' <summary>
    ''' Minimising hides the form and shows the tray icon; any other window state hides the icon.
    ''' </summary>
    Private Sub Form1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        NotifyIcon.Visible = Me.WindowState = FormWindowState.Minimized
        Me.Visible = Not (Me.WindowState = FormWindowState.Minimized)
    End Sub

    ''' <summary>
    ''' Brings the form back from the tray; the Options menu item reuses this handler.
    ''' </summary>
    Private Sub NotifyIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon.DoubleClick
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        Me.NotifyIcon.Visible = False
    End Sub

    ''' <summary>
    ''' Returns 0 for null, DBNull, blank text or text that does not convert; otherwise returns the
    ''' trimmed text converted by VB rules.
    ''' </summary>
    Friend Function NotNullInt(ByVal str As Object) As Integer
        Try
            If str Is DBNull.Value OrElse str Is Nothing OrElse Trim(CType(str, String)) = "" Then
                Return 0
            Else
                Return CType(Trim(CType(str, String)), Integer)
            End If
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed text, or "" for null, DBNull, blank or unconvertible input.
    ''' </summary>
    Friend Function NotNull(ByVal str As Object) As String
        Try
            If str Is DBNull.Value OrElse str Is Nothing OrElse Trim(CType(str, String)) = "" Then
                Return ""
            Else
                Return Trim(CType(str, String))
            End If
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on the lower-cased menu caption, which must match exactly or nothing happens.
    ''' "select image..." reuses the button handler with the menu item as sender.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click, MenuItem2.Click, MenuItem4.Click, MenuItem5.Click, MenuItem7.Click
        Dim strText As String = CType(sender, MenuItem).Text.ToLower
        Select Case strText
            Case "switch to next picture"
                Me.SetWallpaperNext()
            Case "switch to random picture"
                Me.SetWallpaperRandom()
            Case "exit lantaza"
                Me.Close()
            Case "options"
                NotifyIcon_DoubleClick(sender, e)
            Case "select image..."
                btnSelectImage_Click(sender, e)
        End Select
    End Sub

    ''' <summary>
    ''' Restarts the timer whenever the speed changes, including when Form1_Load sets the stored
    ''' value.
    ''' </summary>
    Private Sub ddlCycleSpeed_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCycleSpeed.SelectedValueChanged
        'Set the timer on the desktop
        Me.SetDesktopTimer()
    End Sub

#End Region

    ''' <summary>
    ''' Converts the cycle text, a number followed by a unit, to milliseconds: "15 minutes" gives 15
    ''' × 60 × 1000 = 900000. If there is no space, or the text before it is not a number, the count
    ''' defaults to 1, so "second" alone gives 1000. Text with no known unit leaves the number as
    ''' milliseconds.
    ''' </summary>
    Private Sub SetDesktopTimer()
        Me.DesktopTimer.Stop()
        Dim intMilliSeconds As Integer = 0
        Dim strSelectedTimerInterval As String = Me.ddlCycleSpeed.SelectedItem.ToString.ToLower
        Try
            intMilliSeconds = Integer.Parse(strSelectedTimerInterval.Substring(0, strSelectedTimerInterval.IndexOf(" ")))
        Catch ex As Exception
            intMilliSeconds = 1
        End Try
        If strSelectedTimerInterval.EndsWith("second") OrElse strSelectedTimerInterval.EndsWith("seconds") Then
            intMilliSeconds = intMilliSeconds * 1000
        ElseIf strSelectedTimerInterval.EndsWith("minute") OrElse strSelectedTimerInterval.EndsWith("minutes") Then
            intMilliSeconds = intMilliSeconds * 60 * 1000
        ElseIf strSelectedTimerInterval.EndsWith("hour") OrElse strSelectedTimerInterval.EndsWith("hours") Then
            intMilliSeconds = intMilliSeconds * 60 * 60 * 1000
        ElseIf strSelectedTimerInterval.EndsWith("day") OrElse strSelectedTimerInterval.EndsWith("days") Then
            intMilliSeconds = intMilliSeconds * 24 * 60 * 60 * 1000
        End If
        Me.NotifyIcon.Text = "LantaZa is running - changing desktop every " & strSelectedTimerInterval
        Me.DesktopTimer.Interval = intMilliSeconds
        ' Records the expected fire time for the tray tooltip's countdown.
        dtNextDateTime = Now.AddMilliseconds(DesktopTimer.Interval)
        Me.DesktopTimer.Start()
    End Sub

    ''' <summary>
    ''' Restarting after the switch makes the next interval count from the end of this change,
    ''' however long composing took.
    ''' </summary>
    Private Sub DesktopTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesktopTimer.Tick
        'Ensure the next tick does not assume from this one
        Me.DesktopTimer.Stop()
        'Set the wallpaper
        SetWallpaper()
        dtNextDateTime = Now.AddMilliseconds(DesktopTimer.Interval)
        Me.DesktopTimer.Start()
    End Sub

    ''' <summary>
    ''' Fetches the version feed with DTD processing prohibited and no resolver. It reads the
    ''' version attribute of the matching Product element and offers the download page if
    ''' IsLaterVersion says that version is newer. Any failure, including no network, ends in one
    ''' generic message box.
    ''' </summary>
    Private Sub CheckForUpdate()
        Dim strMyVersion As String = Application.ProductVersion()
        Dim xmlDocVersions As New Xml.XmlDocument, xmlProduct As Xml.XmlNode, strLatestVersion As String, dlgResult As DialogResult
        Try
            xmlDocVersions.XmlResolver = Nothing
            Dim readerSettings As New Xml.XmlReaderSettings
            readerSettings.DtdProcessing = Xml.DtdProcessing.Prohibit
            Using rdrVersions As Xml.XmlReader = Xml.XmlReader.Create("http://www.renvorio.com/ProductVersions.aspx?product=lantaza", readerSettings)
                xmlDocVersions.Load(rdrVersions)
            End Using
            xmlProduct = xmlDocVersions.SelectSingleNode("/RenvoRio/Product[@name='LantaZa']")
            If Not xmlProduct Is Nothing Then
                strLatestVersion = xmlProduct.Attributes.GetNamedItem("version").Value
                If strLatestVersion.Length > 0 Then
                    If IsLaterVersion(strLatestVersion, strMyVersion) Then
                        dlgResult = MessageBox.Show("A new version (v " & strLatestVersion & ") of this application is available." & vbCrLf & "Do you want to download it?", "New version available", MessageBoxButtons.YesNo)
                        If dlgResult = Windows.Forms.DialogResult.Yes Then
                            System.Diagnostics.Process.Start("http://www.renvorio.com/products/lantaza")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error checking for newer version")
        End Try
    End Sub

    ''' <summary>
    ''' Compares dot-separated parts numerically from the left: "1.2.10" against "1.2.9" is True
    ''' because 10 &gt; 9, though a string comparison would rank it lower. Identical texts return
    ''' False before any parsing, and a full match part by part also returns False.
    ''' </summary>
    Private Function IsLaterVersion(ByVal newVersion As String, ByVal currentVersion As String) As Boolean
        If (String.Compare(newVersion, currentVersion) = 0) Then
            Return False
        Else
            Dim arrNewVersion() As String = newVersion.Split("."c), arrCurrentVersion() As String = currentVersion.Split("."c)
            Dim intItem As Integer
            For intItem = 0 To arrNewVersion.Length - 1
                ' The current version must have at least as many parts as the new one; otherwise
                ' the index error reaches CheckForUpdate's Catch.
                If Int32.Parse(arrNewVersion(intItem)) > Int32.Parse(arrCurrentVersion(intItem)) Then Return True
                If Int32.Parse(arrNewVersion(intItem)) < Int32.Parse(arrCurrentVersion(intItem)) Then Return False
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the tooltip on each hover. Fix of TotalHours keeps hours beyond 24, so 26 h 5 m 9 s
    ''' shows as "26:05:09".
    ''' </summary>
    Private Sub NotifyIcon_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseMove
        NotifyIcon.Text = "LantaZa is running"
        Dim tsNextChange As TimeSpan = dtNextDateTime.Subtract(Now())

        With NotifyIcon
            .Text &= vbCrLf & "Next change in " & Fix(tsNextChange.TotalHours).ToString().PadLeft(2, "0"c) & ":" _
                & tsNextChange.Minutes.ToString().PadLeft(2, "0"c) & ":" _
                & tsNextChange.Seconds.ToString().PadLeft(2, "0"c)
        End With
    End Sub

    ''' <summary>
    ''' Applies the calendar colour only on OK; it shows at the next switch.
    ''' </summary>
    Private Sub btnCalendarColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarColour.Click
        ColorDialog.Color = btnCalendarColour.BackColor
        ColorDialog.FullOpen = True
        Select Case ColorDialog.ShowDialog
            Case DialogResult.OK
                btnCalendarColour.BackColor = ColorDialog.Color
        End Select
    End Sub

    ''' <summary>
    ''' Applies the colour of the circle around today only on OK; it shows at the next switch.
    ''' </summary>
    Private Sub btnTodayColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTodayColour.Click
        ColorDialog.Color = btnTodayColour.BackColor
        ColorDialog.FullOpen = True
        Select Case ColorDialog.ShowDialog
            Case DialogResult.OK
                btnTodayColour.BackColor = ColorDialog.Color
        End Select
    End Sub

    ''' <summary>
    ''' Handles hotkey messages before base processing; wParam carries the ID given at registration.
    ''' Every message, hotkeys included, still goes to the base class.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_HOTKEY Then
            ' Get the keycode 
            Select Case m.WParam.ToInt32
                Case HOTKEY_RANDOM
                    SetWallpaperRandom()
                Case HOTKEY_NEXT
                    SetWallpaperNext()
            End Select
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Re-registers only when both the modifier choice and the key text are non-empty; otherwise
    ''' the previous registration stays active.
    ''' </summary>
    Private Sub ddlHotkeyRandom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlHotkeyRandom.SelectedIndexChanged
        If Me.ddlHotkeyRandom.SelectedItem <> "" AndAlso Me.txtHotkeyRandom.Text <> "" Then
            UnregisterHotkey(HOTKEY_RANDOM)
            RegisterHotkey(ddlHotkeyRandom, txtHotkeyRandom, HOTKEY_RANDOM)
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the modifier handler: each edit to the key text re-registers the random hotkey.
    ''' </summary>
    Private Sub txtHotkeyRandom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHotkeyRandom.TextChanged
        If Me.ddlHotkeyRandom.SelectedItem <> "" AndAlso Me.txtHotkeyRandom.Text <> "" Then
            UnregisterHotkey(HOTKEY_RANDOM)
            RegisterHotkey(ddlHotkeyRandom, txtHotkeyRandom, HOTKEY_RANDOM)
        End If
    End Sub

    ''' <summary>
    ''' Re-registers the next-image hotkey under its fixed ID when both fields are filled in.
    ''' </summary>
    Private Sub ddlHotkeynext_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlHotkeyNext.SelectedIndexChanged
        If Me.ddlHotkeyNext.SelectedItem <> "" AndAlso Me.txtHotkeyNext.Text <> "" Then
            UnregisterHotkey(HOTKEY_NEXT)
            RegisterHotkey(ddlHotkeyNext, txtHotkeyNext, HOTKEY_NEXT)
        End If
    End Sub

    ''' <summary>
    ''' Each edit to the key text re-registers the next-image hotkey when both fields are filled in.
    ''' </summary>
    Private Sub txtHotkeynext_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHotkeyNext.TextChanged
        If Me.ddlHotkeyNext.SelectedItem <> "" AndAlso Me.txtHotkeyNext.Text <> "" Then
            UnregisterHotkey(HOTKEY_NEXT)
            RegisterHotkey(ddlHotkeyNext, txtHotkeyNext, HOTKEY_NEXT)
        End If
    End Sub

    ''' <summary>
    ''' Sets each dropped file that exists as the wallpaper in turn, so the last one is what
    ''' remains. Folders fail File.Exists and are skipped. Dropped files are not added to the image
    ''' list.
    ''' </summary>
    Private Sub Form1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        Dim arrFilePaths() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        Dim intFile As Integer
        For intFile = 0 To arrFilePaths.Length - 1
            If File.Exists(arrFilePaths(intFile)) Then
                Me.SetWallpaper(arrFilePaths(intFile))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect; anything else keeps the default None, so the drop is
    ''' refused.
    ''' </summary>
    Private Sub Form1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Opens at the image directory and sets the chosen file directly, leaving the image list and
    ''' index unchanged.
    ''' </summary>
    Private Sub btnSelectImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectImage.Click
        Dim dlgFileOpen As New OpenFileDialog
        dlgFileOpen.InitialDirectory = Me.txtImageDirectory.Text
        Select Case dlgFileOpen.ShowDialog
            Case DialogResult.OK
                SetWallpaper(dlgFileOpen.FileName)
        End Select
    End Sub
End Class
