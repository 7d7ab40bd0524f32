' Holds the session state shared by the program and the HTTP helper that uses it. getURL POSTs
' form data to a URL, prefixing the current ukod, rid, kid and uid plus a random number. It
' returns the response body as text, or "error" on failure. autologuj signs in with a stored user
' id and key through the same login page. A reply with "ok" and "#" goes to loguj, which fills the
' session globals and prepares Form1, while any other reply wipes the stored id and key.
Imports System.IO
Imports System.Net
Imports System.Text


Module Module1
    Public uid As Integer = 0
    Public ukod As String = ""
    Public rid As Integer = 0
    Public kid As Integer = 0
    Public autokod As String = ""
    Public imie, nazwisko As String
    Public gid As Integer = 0
    Public gkod As String = ""
    Public gsprawa As String = ""
    ''' <summary>
    ''' Three parallel arrays indexed 0 to 10, so eleven slots each.
    ''' </summary>
    Public oid(10) As String, okod(10) As String, onazwa(10) As String

    ''' <summary>
    ''' Declared As Object, but every path assigns a String, which callers store straight into
    ''' String variables.
    ''' </summary>
    Public Function getURL(ByVal plik As String, ByVal dane As String) As Object
        Dim req As HttpWebRequest
        Dim rndnr As Integer 'przeciwdziaalnieni zbuforowaniu
        Dim response As WebResponse
        req = WebRequest.Create(plik)
        ' The timeout is in milliseconds, so this is 250 seconds.
        req.Timeout = 250000
        req.KeepAlive = False
        Randomize()
        ' Gives a value from 0 to 999999, sent as lnrnd so that each request body differs.
        rndnr = Int(1000000 * Rnd())
        req.Method = "POST"
        ' dane is appended as given, so callers must escape their own values, as the login calls
        ' do with Uri.EscapeDataString.
        Dim fulldane As String = "ukod=" & ukod & "&rid=" & rid & "&kid=" & kid & "&uid=" & uid & "&lnrnd=" & rndnr & "&" & dane
        Console.WriteLine("Pobieram " & plik)
        Dim buff() As Byte
        buff = System.Text.Encoding.UTF8.GetBytes(fulldane)
        req.ContentType = "application/x-www-form-urlencoded"
        ' The length comes from the UTF-8 bytes rather than the string, so non-ASCII characters
        ' are counted correctly.
        req.ContentLength = buff.Length
        Dim reqStream As Stream
        Dim respStream As Stream

        Try
            reqStream = req.GetRequestStream()
            reqStream.Write(buff, 0, buff.Length)
            reqStream.Close()

            response = req.GetResponse()
            respStream = response.GetResponseStream()
            Dim sr As New StreamReader(respStream)
            getURL = sr.ReadToEnd
            sr.Close()
            respStream.Close()
            response.Close()
        Catch ex As WebException When ex.Response IsNot Nothing
            ex.Response.Close()
            getURL = "error"
        Catch
            If response IsNot Nothing Then response.Close()
            getURL = "error"
        End Try
    End Function
    Public Sub autologuj(ByVal uid As Integer, ByVal autoklucz As String)
        Dim odpowiedz As String
        ' If(autoklucz, "") turns a Nothing key into an empty string before escaping.
        odpowiedz = getURL(My.Settings.serwer_logowania & "moduly/applogin.asp", "auto=1 & uid=" & uid & "&autokod=" & Uri.EscapeDataString(If(autoklucz, "")))
        If InStr(odpowiedz, "ok") <> 0 And InStr(odpowiedz, "#") <> 0 Then
            loguj(odpowiedz)
        Else
            ' A rejected or failed auto-login clears the stored id and key and saves that.
            My.Settings.uid = 0
            My.Settings.autoklucz = ""
            My.Settings.Save()
        End If
    End Sub
    ''' <summary>
    ''' Needs at least nine "#"-separated fields, since index 8 (the key) is read here.
    ''' </summary>
    Public Sub loguj(ByVal odpowiedz As String)
        ' Uses the same field layout as LoginForm1.loguj, but here the settings are assigned
        ' without calling Save.
        Dim dane_uz As String()
        dane_uz = Split(odpowiedz, "#")
        uid = dane_uz(1)
        imie = dane_uz(2) 'imie
        rid = dane_uz(3) 'rola
        kid = dane_uz(5) 'komitet
        ukod = dane_uz(6) 'pseudonim
        autokod = dane_uz(8)

        Form1.ZalogujSięToolStripMenuItem.Visible = False
        Form1.ZamknijAplikacjęToolStripMenuItem.Visible = True
        Form1.ToolStripStatusLabel1.Text = imie


        My.Settings.autoklucz = autokod
        My.Settings.uid = uid
        Form1.zarejestruj_klawisze()
        Form1.inicjuj()
    End Sub
End Module
