''' <summary>
''' Runs a login dialog. OK posts the typed email and password to the login server through getURL. A
''' reply containing both "ok" and "#" goes to loguj, which copies the "#"-separated fields into the
''' shared globals, saves the user id and key, switches Form1's menu, initialises Form1 and closes
''' the dialog. Any other reply plays a spoken error prompt. Each box gives a spoken prompt when
''' focused, and loading the form focuses the username box first.
''' </summary>
Public Class LoginForm1
    Private Sub OK_Click(ByVal sender As Object, _
                         ByVal e As System.EventArgs) Handles OK.Click
        Dim odpowiedz As String
        ' If either box is empty, nothing happens: no request is sent and no sound plays.
        If UsernameTextBox.Text <> "" And PasswordTextBox.Text <> "" Then
            odpowiedz = getURL(My.Settings.serwer_logowania & "moduly/applogin.asp", "auto=1 & email=" & Uri.EscapeDataString(UsernameTextBox.Text) & "&pass=" & Uri.EscapeDataString(PasswordTextBox.Text))
            ' Both markers may appear anywhere in the reply. The "error" string from getURL
            ' contains neither, so it fails this test.
            If InStr(odpowiedz, "ok") <> 0 And InStr(odpowiedz, "#") <> 0 Then
                loguj(odpowiedz)
            Else
                My.Computer.Audio.Play(My.Resources.Bledny_login_lub_haslo___sprobuj_ponownie, AudioPlayMode.Background)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Every return to the box clears it and replays the prompt.
    ''' </summary>
    Private Sub UsernameTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UsernameTextBox.GotFocus
        UsernameTextBox.Text = ""
        My.Computer.Audio.Play(My.Resources.Wprowadz_login, AudioPlayMode.Background)
    End Sub

    Private Sub PasswordTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasswordTextBox.GotFocus
        PasswordTextBox.Text = ""
        My.Computer.Audio.Play(My.Resources.Wprowadz_haslo, AudioPlayMode.Background)
    End Sub

    Public Sub loguj(ByVal odpowiedz As String)
        Dim dane_uz As String()
        ' Example: the reply "ok#7#Anna#2#x#3#ab#y#key" gives uid 7, imie "Anna", rid 2, kid 3,
        ' ukod "ab" and autokod "key". Fields 0, 4 and 7 are not read.
        dane_uz = Split(odpowiedz, "#")
        ' uid, rid and kid are Integer globals, so these text fields are converted implicitly.
        uid = dane_uz(1)
        imie = dane_uz(2) 'imie
        rid = dane_uz(3) 'rola
        kid = dane_uz(5) 'komitet
        ukod = dane_uz(6) 'pseudonim
        autokod = dane_uz(8) 'zmiana 20131020

        Form1.ZalogujSięToolStripMenuItem.Visible = False
        Form1.ZamknijAplikacjęToolStripMenuItem.Visible = True
        Form1.ToolStripStatusLabel1.Text = imie


        My.Settings.autoklucz = autokod
        My.Settings.uid = uid
        ' Save writes the id and key to disk so they outlive this run. autologuj clears these same
        ' two settings when a stored key is rejected.
        My.Settings.Save()
        ' These calls come after the globals are set, since every later getURL request carries
        ' ukod, rid, kid and uid.
        Form1.zarejestruj_klawisze()
        Form1.inicjuj()
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
    Private Sub LoginForm1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        UsernameTextBox.Focus()
    End Sub

End Class
