Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Acts as the user at the desktop: runs every test's windows on one UI thread, answers the dialogs
''' LantaZa opens (the nag once its OK is enabled, message boxes with their last button, the common
''' dialogs with DialogAnswer), runs the update feed of stubs/ for it and reads the lines that the
''' user32 stand-in writes to standard error.
''' </summary>
Friend Module Desktop
    Friend ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Friend ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(Folder, "..", "..", "..", ".."))
    Friend ReadOnly WallpaperFile As String = Path.Combine(Folder, "Wallpaper.bmp")
    Friend ReadOnly Messages As New List(Of String)
    Friend Nags As Integer
    ''' <summary>The XOR key of the licence key format, for building keys that the check refuses.</summary>
    Friend Const LicenceCipher As String = "7y67bpl[&^&TOYuyd8o7((*^TRY$Cty4plc56VTY&%$CYpo;.sx"
    ''' <summary>A key that keeps every rule of the format but its date, which is past: the check refuses it as expired.</summary>
    Friend ReadOnly ExpiredKey As String = Form1.Encrypt("1234|bss|1522756|" & New Date(2020, 1, 1).Ticks & "|1879080904", LicenceCipher)
    Friend DialogAnswer As Action(Of Form)
    Private Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Static
    Private ReadOnly _stderrFile As String = Path.Combine(Folder, "user32.log")
    Private ReadOnly _feedData As String = Path.Combine(Folder, "product-versions.txt")
    Private ReadOnly _feedPort As Integer = FreePort()
    Private ReadOnly _work As New BlockingCollection(Of Action)
    Private _thread As Thread
    Private _feed As Process

    <DllImport("libc")> Private Function dup2(ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    End Function

    ''' <summary>Runs body on the UI thread, where the dialogs are answered, and rethrows its failure.</summary>
    Friend Sub OnDesktop(ByVal body As Action)
        If _thread Is Nothing Then
            Dim log As New FileStream(_stderrFile, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            dup2(CInt(log.SafeFileHandle.DangerousGetHandle()), 2)
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & _feedPort)
            _thread = New Thread(AddressOf UiLoop) With {.IsBackground = True}
            _thread.SetApartmentState(ApartmentState.STA)
            _thread.Start()
        End If
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim
        _work.Add(Sub()
                      Try
                          body()
                      Catch ex As Exception
                          failure = ExceptionDispatchInfo.Capture(ex)
                      Finally
                          done.Set()
                      End Try
                  End Sub)
        done.Wait()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub UiLoop()
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler answer.Tick, AddressOf AnswerDialogs
        answer.Start()
        For Each job As Action In _work.GetConsumingEnumerable()
            job()
        Next
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not frm.Visible Then Continue For
            Dim nag As Expiry = TryCast(frm, Expiry)
            If nag IsNot Nothing Then
                If nag.btnOK.Enabled Then
                    Nags += 1
                    nag.btnOK.PerformClick()
                End If
            ElseIf frm.GetType.Name = "MessageBoxForm" Then
                Messages.Add(CStr(frm.GetType.GetField("msgbox_text", Hidden).GetValue(frm)))
                Dim buttons As Button() = frm.GetType.GetField("buttons", Hidden).GetValue(frm)
                buttons.Last(Function(b) b IsNot Nothing).PerformClick()
            ElseIf frm.GetType.Name = "DialogForm" AndAlso DialogAnswer IsNot Nothing Then
                Dim answer As Action(Of Form) = DialogAnswer
                DialogAnswer = Nothing
                answer(frm)
            End If
        Next
    End Sub

    ''' <summary>Answers a common dialog by clicking its button with the given text.</summary>
    Friend Sub ClickButton(ByVal dialog As Form, ByVal text As String)
        dialog.Controls.OfType(Of Button).First(Function(b) b.Text = text).PerformClick()
    End Sub

    Friend Function ChooseFile(ByVal file As String) As Action(Of Form)
        Return Sub(dialog)
                   'Mono's file view makes thumbnails on a thread of its own; closing before it ends deadlocks
                   Wait(3000)
                   dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   ClickButton(dialog, "Open")
               End Sub
    End Function

    Friend Function ChooseColour(ByVal colour As Color) As Action(Of Form)
        Return Sub(dialog)
                   Dim swatch As Control = dialog.Controls.OfType(Of Control).First(Function(c) c.GetType.Name = "BaseColorControl").Controls.OfType(Of Control).First(Function(c) c.GetType.Name = "SmallColorControl" AndAlso CType(CallHidden(c, "get_InternalColor"), Color).ToArgb = colour.ToArgb)
                   CallHidden(swatch, "OnClick", EventArgs.Empty)
                   ClickButton(dialog, "OK")
               End Sub
    End Function

    ''' <summary>Calls a member that the program reaches through its own wiring (events, messages, private steps).</summary>
    Friend Function CallHidden(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Dim type As Type = If(TypeOf target Is Type, DirectCast(target, Type), target.GetType)
        Do Until type Is Nothing
            Dim method As MethodInfo = type.GetMethods(Hidden Or BindingFlags.Public).FirstOrDefault(Function(m) m.Name = name AndAlso m.GetParameters.Length = args.Length)
            If method IsNot Nothing Then Return method.Invoke(If(TypeOf target Is Type, Nothing, target), args)
            type = type.BaseType
        Loop
        Throw New MissingMethodException(name)
    End Function

    ''' <summary>A Form1 for the rules that need no window: its constructor, which shows it, is not run.</summary>
    Friend Function UnshownForm1() As Form1
        Return DirectCast(FormatterServices.GetUninitializedObject(GetType(Form1)), Form1)
    End Function

    ''' <summary>Focus enters the box, the user types, focus leaves it.</summary>
    Friend Sub TypeInto(ByVal box As TextBox, ByVal text As String)
        CallHidden(box, "OnEnter", EventArgs.Empty)
        box.Text = text
        CallHidden(box, "OnLeave", EventArgs.Empty)
    End Sub

    ''' <summary>Pumps the UI thread's messages for the given time, or until done says so.</summary>
    Friend Sub Wait(ByVal milliseconds As Integer, Optional ByVal done As Func(Of Boolean) = Nothing)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do While Now < until AndAlso (done Is Nothing OrElse Not done())
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Writes LantaZa.config beside the exe: the shipped one with the given key/value pairs changed (Nothing removes the key).</summary>
    Friend Sub WriteConfig(ByVal ParamArray settings As String())
        Dim config As New Xml.XmlDocument
        config.Load(Path.Combine(RepoRoot, "src", "LantaZa.config"))
        For i As Integer = 0 To settings.Length - 1 Step 2
            Dim entry As Xml.XmlNode = config.SelectSingleNode("/configuration/appSettings/add[@key='" & settings(i) & "']")
            If settings(i + 1) Is Nothing Then
                entry.ParentNode.RemoveChild(entry)
            Else
                entry.Attributes("value").Value = settings(i + 1)
            End If
        Next
        config.Save(Path.Combine(Folder, "LantaZa.config"))
    End Sub

    ''' <summary>Writes LantaZa.config with the given settings, then starts LantaZa.</summary>
    Friend Function StartLantaZa(ByVal ParamArray settings As String()) As Form1
        WriteConfig(settings)
        Return StartAgain()
    End Function

    ''' <summary>Starts LantaZa as its Main does (New Form1 shows itself) and waits until the start-up nag is answered.</summary>
    Friend Function StartAgain() As Form1
        If _feed Is Nothing OrElse _feed.HasExited Then FeedVersion("1.0.0.0")
        Messages.Clear()
        Nags = 0
        Dim form As New Form1
        Wait(500)
        Return form
    End Function

    ''' <summary>Starts LantaZa, runs the user's steps and closes it again.</summary>
    Friend Sub WithLantaZa(ByVal settings As String(), ByVal steps As Action(Of Form1))
        OnDesktop(Sub()
            Dim form As Form1 = StartLantaZa(settings)
            Try
                steps(form)
            Finally
                If Not form.IsDisposed Then form.Close()
            End Try
        End Sub)
    End Sub

    Friend Function WallpaperSetTo(ByVal form As Form1, ByVal file As String) As Boolean
        Return form.sbStatusBar.Operation.StartsWith("Set to image ") AndAlso form.sbStatusBar.Operation.EndsWith(" - " & file)
    End Function

    ''' <summary>The version the update feed of stubs/ lists for LantaZa; starts the feed if it is not running.</summary>
    Friend Sub FeedVersion(ByVal version As String)
        File.WriteAllText(_feedData, "LantaZa " & version & vbLf)
        If _feed IsNot Nothing AndAlso Not _feed.HasExited Then Return
        _feed = Process.Start(New ProcessStartInfo("python3", String.Join(" ", Path.Combine(RepoRoot, "stubs", "update_feed.py"), _feedPort, _feedData)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf StopFeed
        Wait(5000, Function()
                       Try
                           Using client As New Net.Sockets.TcpClient("127.0.0.1", _feedPort)
                               Return True
                           End Using
                       Catch
                           Return False
                       End Try
                   End Function)
    End Sub

    Friend Sub StopFeed()
        If _feed IsNot Nothing AndAlso Not _feed.HasExited Then _feed.Kill() : _feed.WaitForExit()
    End Sub

    Private Function FreePort() As Integer
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
    End Function

    ''' <summary>The lines the user32 stand-in has written so far.</summary>
    Friend Function User32Lines() As String()
        Using reader As New StreamReader(New FileStream(_stderrFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("user32:")).ToArray()
        End Using
    End Function

    ''' <summary>A folder of solid-colour JPEGs: each name with its width, height and colour.</summary>
    Friend Function MakeImages(ByVal ParamArray images As Object()) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "lantaza-" & Guid.NewGuid.ToString("N"))
        For i As Integer = 0 To images.Length - 1 Step 4
            Dim file As String = Path.Combine(dir, images(i))
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            Using picture As New Bitmap(CInt(images(i + 1)), CInt(images(i + 2)))
                Using gfx As Graphics = Graphics.FromImage(picture)
                    gfx.Clear(images(i + 3))
                End Using
                picture.Save(file, If(file.EndsWith(".jpg"), Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
            End Using
        Next
        Return dir
    End Function

    Friend Function ReadWallpaper() As Bitmap
        Using stream As New FileStream(WallpaperFile, FileMode.Open, FileAccess.Read)
            Using picture As Image = Image.FromStream(stream)
                Return New Bitmap(picture)
            End Using
        End Using
    End Function

    Friend Function Near(ByVal a As Color, ByVal b As Color) As Boolean
        Return Math.Abs(CInt(a.R) - b.R) < 12 AndAlso Math.Abs(CInt(a.G) - b.G) < 12 AndAlso Math.Abs(CInt(a.B) - b.B) < 12
    End Function

    ''' <summary>The smallest rectangle holding every pixel of the wallpaper in that colour, or near it (empty when there is none).</summary>
    Friend Function Bounds(ByVal picture As Bitmap, ByVal colour As Color, Optional ByVal nearly As Boolean = False) As Rectangle
        Dim left As Integer = picture.Width, top As Integer = picture.Height, right As Integer = -1, bottom As Integer = -1
        For y As Integer = 0 To picture.Height - 1
            For x As Integer = 0 To picture.Width - 1
                Dim pixel As Color = picture.GetPixel(x, y)
                If pixel.ToArgb = colour.ToArgb OrElse (nearly AndAlso Near(pixel, colour)) Then
                    left = Math.Min(left, x) : right = Math.Max(right, x) : top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                End If
            Next
        Next
        Return If(right < 0, Rectangle.Empty, Rectangle.FromLTRB(left, top, right + 1, bottom + 1))
    End Function
End Module
