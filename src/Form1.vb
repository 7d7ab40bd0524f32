Imports System.Runtime.InteropServices

''' <summary>
''' Runs a voting client: a hosted browser page calls the form's public methods through script,
''' which load vote options, open pages and register F1 to F5 as global hotkeys. Hotkey messages
''' arrive in WndProc and are routed by id either to a discussion toggle or to a vote request sent
''' over HTTP. Vote options live in shared arrays indexed by the same numbers as the hotkey ids, so
''' glosowanie must fill them before a vote key does anything useful. Each outcome is both played as
''' a sound and shown in a short-lived komunikat popup.
''' </summary>
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
<ComVisible(True)> _
Public Class Form1

    Private zarejestrowano As Boolean = False

    Public Const MOD_ALT = 1
    Public Const WM_HOTKEY = &H312

    Declare Function RegisterHotKey Lib "User32.dll" (ByVal hwnd As IntPtr, _
                                                    ByVal id As Int32, _
                                                    ByVal fsModifiers As Int32, _
                                                    ByVal vk As Int32) As Int32

    Declare Function UnregisterHotKey Lib "User32.dll" (ByVal hwnd As IntPtr, _
                                                        ByVal id As Int32) As Int32


    Private Sub ZalogujSięToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZalogujSięToolStripMenuItem.Click
        LoginForm1.ShowDialog()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Exposing the form to page script is why the class is ComVisible; the page can then call
        ' glosowanie, otworz_url and the other public members.
        browser.ObjectForScripting = Me
        Dim akey As String = My.Settings.autoklucz
        Module1.uid = My.Settings.uid
        ' Automatic login is attempted only when a saved key exists and the saved uid is nonzero.
        If akey <> "" And uid <> 0 Then
            autologuj(uid, akey)
        End If
    End Sub

    Public Sub zarejestruj_klawisze()
        RegisterHotKey(Me.Handle, 3, 0, Keys.F1)
        RegisterHotKey(Me.Handle, 4, 0, Keys.F2)
        RegisterHotKey(Me.Handle, 5, 0, Keys.F3)
        RegisterHotKey(Me.Handle, 6, 0, Keys.F4)
        RegisterHotKey(Me.Handle, 7, 0, Keys.F5)

        ' Recorded so that FormClosing unregisters the keys only after they were registered.
        zarejestrowano = True
    End Sub

    ' Metoda odbierająca sygnały od klawiszy
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_HOTKEY Then
            ' WParam carries the id that was given to RegisterHotKey.
            handlekey(m.WParam.ToInt32())
        End If

        MyBase.WndProc(m)
    End Sub

    ' Menedżer klawiszy
    Private Sub handlekey(id As Integer)
        ' F5 is checked first; for other keys an empty option name in that slot means no vote is
        ' loaded for that key.
        If id = 7 Then
            fdyskutuj()
        ElseIf onazwa(id) <> "" Then
            oddaj_glos(oid(id), okod(id), onazwa(id))
        Else
            My.Computer.Audio.Play(My.Resources.Brak_aktywnych_glosowan, AudioPlayMode.Background)
            pokaz_komunikat("Brak aktywnych głosowań")
        End If
    End Sub

    ' Metoda która przerządza tryby dyskusji
    Private Sub fdyskutuj()
        Dim akcja As String = getURL(My.Settings.serwer & "v5/dyskutuj.asp", "")
        ' Any reply other than "1" or "0" gives no feedback at all.
        If akcja = "1" Then
            My.Computer.Audio.Play(My.Resources.Zgloszono_sie_do_dyskusji, AudioPlayMode.Background)
            pokaz_komunikat("Zgłoszono się do dyskusji")
        ElseIf akcja = "0" Then
            My.Computer.Audio.Play(My.Resources.Zrezygnowano_z_udzialu_w_dyskusji, AudioPlayMode.Background)
            pokaz_komunikat("Zrezygnowano z udziału w dyskusji")
        End If

    End Sub

    Private Sub oddaj_glos(void, vokod, vonazwa)
        ' Only the exact reply "ok" counts as success; the option name then picks the confirmation
        ' case-insensitively, and a name matching none of the three cases plays nothing.
        If getURL(My.Settings.serwer & "streamer/votenew.asp", "kto=" & uid & "&kod=" & gkod & "&gid=" & gid & "&glos=" & void & "&okod=" & vokod) = "ok" Then
            Select Case LCase(vonazwa)
                Case "za"
                    My.Computer.Audio.Play(My.Resources.Zaglosowano_ZA, AudioPlayMode.Background)
                    pokaz_komunikat("Zagłosowano ZA")
                Case "przeciw"
                    My.Computer.Audio.Play(My.Resources.Zaglosowano_Przeciw, AudioPlayMode.Background)
                    pokaz_komunikat("Zagłosowano PRZECIW")
                Case "wstrzymuję się"
                    My.Computer.Audio.Play(My.Resources.Wstrzymano_sie_od_glosu, AudioPlayMode.Background)
                    pokaz_komunikat("WSTRZYMANO SIĘ od głosu")
            End Select
        Else
            My.Computer.Audio.Play(My.Resources.Brak_aktywnych_glosowan, AudioPlayMode.Background)
            pokaz_komunikat("Brak aktywnych głosowań")
        End If
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If zarejestrowano = True Then
            UnregisterHotKey(Me.Handle, 3)
            UnregisterHotKey(Me.Handle, 4)
            UnregisterHotKey(Me.Handle, 5)
            UnregisterHotKey(Me.Handle, 6)
            UnregisterHotKey(Me.Handle, 7)
        End If
    End Sub

    Public Sub zeruj_glosy()
        Dim c As Integer = 0
        ' Clears slots 0 through 10; the test runs after incrementing, so c reaches 11 before the
        ' loop stops.
        Do
            oid(c) = ""
            okod(c) = ""
            onazwa(c) = ""
            c = c + 1
        Loop Until c > 10
    End Sub

    Public Sub glosowanie(id As Integer, odpowiedz As String)
        zeruj_glosy()
        ' A usable reply needs at least one line break and one option separator, and more than six
        ' lines in total.
        If InStr(odpowiedz, vbNewLine) <> 0 And InStr(odpowiedz, "#@") <> 0 Then
            Dim lini() As String = Split(odpowiedz, vbNewLine)
            If UBound(lini) > 5 Then
                Module1.gid = lini(1)
                gkod = lini(2)
                ' Each option keeps its line index as its slot, e.g. lines "x", "17", "abc",
                ' "9#@k1#@za", ... put option id 9 in slot 3, which F1 reaches; lines without "#@"
                ' leave their slot empty.
                For c = 3 To UBound(lini)
                    If InStr(lini(c), "#@") <> 0 Then
                        Dim spl() As String = Split(lini(c), "#@")
                        oid(c) = spl(0)
                        okod(c) = spl(1)
                        onazwa(c) = spl(2)
                    End If
                Next
                My.Computer.Audio.Play(My.Resources.Glosowanie_aktywne___oddaj_swoj_glos, AudioPlayMode.Background)
                pokaz_komunikat("Głosowanie aktywne. Oddaj swój głos.")
            End If
        End If
    End Sub

    Public Sub otworz_url(adres As String)
        Dim lnrnd As Integer
        Randomize()
        ' Rnd is in [0,1), so lnrnd ranges from 0 to 999999 and varies each URL.
        lnrnd = Int(1000000 * Rnd())
        browser.Visible = True
        ' Parameters start with "?", so adres must not already carry a query string.
        Dim url As String = adres & "?ukod=" & ukod & "&kid=" & kid & "&uid=" & uid & "&lnrnd=" & lnrnd
        browser.Navigate(url)
        browser.Select()
    End Sub

    Public Sub inicjuj()
        My.Computer.Audio.Play(My.Resources.Witamy_w_systemie_ralreRo, AudioPlayMode.Background)
        pokaz_komunikat("Witamy w systemie ralreRo")
        otworz_url(My.Settings.serwer & "streamer/blind.asp")
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub ZamknijAplikacjęToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZamknijAplikacjęToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs)
        Me.WindowState = FormWindowState.Normal
        Me.Visible = True
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick2(sender As Object, e As MouseEventArgs)
        Me.WindowState = FormWindowState.Normal
        Me.Visible = True
    End Sub

    Public Sub pokaz_komunikat(x As String)
        komunikat.komunikator.Text = x
        komunikat.Show()
        ' Restarting the popup's timer on every message means a new message gets a full display
        ' period instead of being cut short by an earlier countdown.
        komunikat.zamknij()
    End Sub
End Class
