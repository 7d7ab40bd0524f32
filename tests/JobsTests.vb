Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Settings = miriVo.My.MySettings

' The server stand-in of stubs/ (built by stubs/build.sh) on a loopback port, with a vote open; its
' output is kept to see what it recorded.
Public Class ServerFixture
    Implements IDisposable

    ''' <summary>
    ''' Filled by the output event handler on another thread and read by Wait, so both take a lock
    ''' on the list itself; e.Data arrives as Nothing once the stream ends, which is why Wait skips
    ''' null entries.
    ''' </summary>
    Public ReadOnly Output As New List(Of String)
    Private ReadOnly server As Process

    Public Sub New()
        ' The path is resolved from the test binary's own folder, four levels up to the out
        ' directory.
        Dim exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../out/server/server.exe"))
        ' Port 18081 must match the addresses the JobsTests constructor puts in the settings;
        ' giving a question opens a vote with the server's three default choices and a random gid
        ' from 100 to 999.
        Dim info As New ProcessStartInfo("mono", """" & exe & """ 18081 ""Czy przyjąć budżet?""")
        ' Redirecting standard output requires UseShellExecute to be False.
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        server = Process.Start(info)
        ' The handler is attached before BeginOutputReadLine, so the first lines, including the
        ' listening line, are not lost.
        AddHandler server.OutputDataReceived, Sub(s, e)
                                                  SyncLock Output
                                                      Output.Add(e.Data)
                                                  End SyncLock
                                              End Sub
        server.BeginOutputReadLine()
        ' Blocks until the server says it is listening; the result is not checked, so a server
        ' that never starts only shows up as failing requests in the tests.
        Wait("Serwer na")
    End Sub

    ' Waits up to 10 s for a line of the server's output that holds text.
    Public Function Wait(text As String) As Boolean
        ' 100 tries with 100 ms of sleep between them gives the 10 s limit.
        For i = 1 To 100
            SyncLock Output
                If Output.Exists(Function(l) l IsNot Nothing AndAlso l.Contains(text)) Then Return True
            End SyncLock
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server loops forever and has no stop request, so killing the process is the only way
        ' to end it.
        server.Kill()
    End Sub
End Class

Public Class JobsTests
    Implements IClassFixture(Of ServerFixture), IDisposable

    Private ReadOnly server As ServerFixture
    ' what the program writes to the console: a line "Pobieram <url>" for each request
    Private ReadOnly console As New StringWriter()

    ''' <summary>
    ''' A new JobsTests is built for each test while the one ServerFixture is shared, so every test
    ''' starts signed out: uid 0 with an empty key, whatever the previous test left behind.
    ''' </summary>
    Public Sub New(fixture As ServerFixture)
        server = fixture
        ' Tests read this writer to see whether the program sent a request, by looking for its
        ' "Pobieram" lines.
        System.Console.SetOut(console)
        ' Mono's settings provider reads the entry assembly's config, which a test host lacks.
        Settings.Default("serwer_logowania") = "http://127.0.0.1:18081/"
        Settings.Default("serwer") = "http://127.0.0.1:18081/"
        Settings.Default.uid = 0
        Settings.Default.autoklucz = ""
    End Sub

    ' the program's default instances of its forms (My.Forms)
    Private ReadOnly Property Forms As miriVo.My.MyProject.MyForms
        Get
            Return miriVo.My.MyProject.Forms
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the shown default instances disposes them, so the next test's My.Forms access
        ' creates fresh forms.
        Forms.Form1.Close()
        Forms.LoginForm1.Close()
    End Sub

    Private Function Start() As miriVo.Form1
        Forms.Form1.Show()
        Return Forms.Form1
    End Function

    Private Function Sign_in(email As String, password As String) As miriVo.LoginForm1
        Dim login As miriVo.LoginForm1 = Forms.LoginForm1
        login.Show()
        login.UsernameTextBox.Text = email
        login.PasswordTextBox.Text = password
        login.OK.PerformClick()
        Return login
    End Function

    Private Function Signed_in() As miriVo.Form1
        Dim form = Start()
        Sign_in("jan.kowalski@example.org", "tajne123")
        Return form
    End Function

    ' A hot key as Windows delivers it: WM_HOTKEY with its id, to Form1's WndProc.
    Private Sub Hot_key(form As miriVo.Form1, id As Integer)
        ' WM_HOTKEY carries the hot key id in wParam; WndProc is protected, so it is reached by
        ' reflection rather than through a real key press.
        Dim m As Message = Message.Create(form.Handle, miriVo.Form1.WM_HOTKEY, New IntPtr(id), IntPtr.Zero)
        GetType(miriVo.Form1).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, New Object() {m})
    End Sub

    Private Function Box() As String
        Return Forms.komunikat.komunikator.Text
    End Function

    <Fact>
    Public Sub Starts_signed_out()
        Dim form = Start()
        Assert.Equal("ralreRo Klient", form.Text)
        Assert.True(form.ZalogujSięToolStripMenuItem.Available)
        Assert.False(form.ZamknijAplikacjęToolStripMenuItem.Available)
        Assert.Equal("Zaloguj się...", form.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub Signs_in_with_email_and_password()
        Dim form = Start()
        Dim login = Sign_in("jan.kowalski@example.org", "tajne123")
        Assert.True(login.IsDisposed)
        Assert.Equal("Jan", form.ToolStripStatusLabel1.Text)
        Assert.False(form.ZalogujSięToolStripMenuItem.Available)
        Assert.True(form.ZamknijAplikacjęToolStripMenuItem.Available)
        Assert.Equal("Witamy w systemie ralreRo", Box())
        ' Uid 12 is the same member id that the vote test asks the page for and expects in the
        ' server's log.
        Assert.Equal(12, Settings.Default.uid)
        Assert.NotEqual("", Settings.Default.autoklucz)
        ' the member's page and the requests carry the session's code and ids: the shipped addresses are HTTPS
        Dim shipped = Xml.Linq.XDocument.Load(GetType(miriVo.Form1).Assembly.Location & ".config")
        Assert.All(shipped.Descendants("value"), Sub(v) Assert.StartsWith("https://", v.Value))
    End Sub

    <Fact>
    Public Sub Wrong_password_or_empty_box_signs_nothing_in()
        Dim form = Start()
        Dim login = Sign_in("jan.kowalski@example.org", "")
        ' An empty password sends no request at all; a wrong one does reach the server, which
        ' answers "odmowa", and the login form stays open.
        Assert.DoesNotContain("Pobieram", console.ToString())
        Sign_in("jan.kowalski@example.org", "zle")
        Assert.Contains("Pobieram", console.ToString())
        Assert.False(login.IsDisposed)
        Assert.Equal("Zaloguj się...", form.ToolStripStatusLabel1.Text)
        Assert.Equal(0, Settings.Default.uid)
        Assert.Equal("", Settings.Default.autoklucz)
    End Sub

    <Fact>
    Public Sub Closes_and_signs_in_again_at_start()
        Dim form = Start()
        Sign_in("anna.nowak@example.org", "haslo456")
        ' Two rounds show that the saved key keeps working: the autokod path returns the same key
        ' rather than issuing a new one.
        For i = 1 To 2
            form.ZamknijAplikacjęToolStripMenuItem.PerformClick()
            Assert.True(form.IsDisposed)
            form = Start()
            Assert.Equal("Anna", form.ToolStripStatusLabel1.Text)
        Next
        form.Close()
        ' The server finds no matching key and refuses, and the program then clears both uid and
        ' key.
        Settings.Default.autoklucz = "zly-klucz"
        Assert.Equal("Zaloguj się...", Start().ToolStripStatusLabel1.Text)
        Assert.Equal(0, Settings.Default.uid)
        Assert.Equal("", Settings.Default.autoklucz)
    End Sub

    <Fact>
    Public Sub Votes_with_F1_in_the_open_vote()
        Dim form = Signed_in()
        Dim page As String = New Net.WebClient() With {.Encoding = Text.Encoding.UTF8}.DownloadString(
            Settings.Default.serwer & "streamer/blind.asp?uid=12")
        ' the browser's part: the page's script calls window.external.glosowanie(gid, text)
        Dim call_ As Match = Regex.Match(page, "window\.external\.glosowanie\((\d+), ""(.*)""\)")
        ' Regex.Unescape undoes the server's escaping of backslash, quote, CR and LF, restoring
        ' the lines: question, gid, code, then one id#@code#@name line per choice.
        form.glosowanie(call_.Groups(1).Value, Regex.Unescape(call_.Groups(2).Value))
        Assert.Equal("Głosowanie aktywne. Oddaj swój głos.", Box())
        ' The server logs "Głos" only when gid, code, choice id and choice code all match, so
        ' finding the line proves the whole vote was sent correctly.
        Hot_key(form, 3)
        Assert.True(server.Wait("Głos: członek 12, głosowanie " & call_.Groups(1).Value & ": za"))
        Assert.Equal("Zagłosowano ZA", Box())
    End Sub

    <Fact>
    Public Sub F1_without_an_open_vote_says_there_is_none()
        Dim form = Signed_in()
        ' fewer lines than a vote needs: nothing opens and nothing is sent
        Dim vote As String = Join({"Pytanie", "1", "kod", "1#@a#@za", "2#@b#@przeciw"}, vbNewLine) & vbNewLine
        form.glosowanie(1, vote)
        Hot_key(form, 3)
        Assert.DoesNotContain("votenew.asp", console.ToString())
        Assert.Equal("Brak aktywnych głosowań", Box())
        ' a vote the server does not know: it refuses
        form.glosowanie(1, vote & "3#@c#@wstrzymuję się" & vbNewLine)
        ' Clearing the box shows that the message below was set again by this second press.
        Forms.komunikat.komunikator.Text = ""
        Hot_key(form, 3)
        Assert.Contains("votenew.asp", console.ToString())
        Assert.Equal("Brak aktywnych głosowań", Box())
    End Sub

    <Fact>
    Public Sub F5_asks_to_speak_then_withdraws()
        Dim form = Signed_in()
        ' The server keeps a set of uids: the first request adds uid 12 and answers "1", the
        ' second removes it and answers "0".
        Hot_key(form, 7)
        Assert.Equal("Zgłoszono się do dyskusji", Box())
        Hot_key(form, 7)
        Assert.Equal("Zrezygnowano z udziału w dyskusji", Box())
    End Sub
End Class
