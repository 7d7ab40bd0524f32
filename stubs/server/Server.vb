' Stand-in for the council's servers (the sign-in host and the council's own host), for runs and
' tests on this machine: mono server.exe PORT [question [choice ...]] serves http://127.0.0.1:PORT/.
' Members come from members.txt. With a question, a vote is open, with the choices given (by default
' "za", "przeciw" and "wstrzymuję się"). It prints each request it answers.
Module Server
    ' e-mail, password, uid, name, surname, role id, committee id, pseudonym
    Private members As New List(Of String())
    ' the sign-in key given to each uid, kept in klucze.txt so that a restart keeps them
    Private keys As New Dictionary(Of String, String)
    Private ReadOnly klucze As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "klucze.txt")
    ' the uids that asked to speak
    Private speakers As New HashSet(Of String)
    ' the open vote: its id, code and question, and its choices (id, code, name)
    Private gid As String = "", gkod As String = "", question As String = ""
    Private choices As New List(Of String())

    Sub Main(args() As String)
        For Each line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "members.txt"))
            If line <> "" And Not line.StartsWith("#") Then members.Add(line.Split(";"c))
        Next
        If File.Exists(klucze) Then
            For Each line In File.ReadAllLines(klucze)
                keys(line.Split(";"c)(0)) = line.Split(";"c)(1)
            Next
        End If
        If args.Length > 1 Then
            Dim rnd As New Random()
            gid = rnd.Next(100, 1000).ToString()
            gkod = Guid.NewGuid().ToString("N").Substring(0, 8)
            question = args(1)
            Dim names() As String = If(args.Length > 2, args.Skip(2).ToArray(), {"za", "przeciw", "wstrzymuję się"})
            For i = 0 To names.Length - 1
                choices.Add({(i + 1).ToString(), Guid.NewGuid().ToString("N").Substring(0, 6), names(i)})
            Next
            Console.WriteLine("Głosowanie " & gid & " otwarte: " & question)
        End If
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Serwer na http://127.0.0.1:" & args(0) & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim body As String = New StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd()
            Dim pola As Dictionary(Of String, String) = Czytaj_pola(body)
            Dim odpowiedz As String = Odpowiedz_na(ctx.Request.Url.AbsolutePath, pola, ctx.Request.QueryString)
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath & " -> " & If(odpowiedz.StartsWith("<html>"), "(strona)", odpowiedz))
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(odpowiedz)
            ctx.Response.ContentType = "text/html; charset=utf-8"
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ' Form fields as the program sends them: names and values trimmed of spaces; a later field wins.
    Function Czytaj_pola(body As String) As Dictionary(Of String, String)
        Dim pola As New Dictionary(Of String, String)
        For Each para In body.Split("&"c)
            Dim kv() As String = para.Split({"="c}, 2)
            If kv.Length = 2 Then pola(kv(0).Trim()) = WebUtility.UrlDecode(kv(1).Trim())
        Next
        Return pola
    End Function

    Function Pole(pola As Dictionary(Of String, String), nazwa As String) As String
        Return If(pola.ContainsKey(nazwa), pola(nazwa), "")
    End Function

    Function Odpowiedz_na(sciezka As String, pola As Dictionary(Of String, String), query As Specialized.NameValueCollection) As String
        Select Case sciezka
            Case "/moduly/applogin.asp"
                Return Zaloguj(pola)
            Case "/streamer/blind.asp"
                Return Strona(query("uid"))
            Case "/streamer/votenew.asp"
                Return Glosuj(pola)
            Case "/v5/dyskutuj.asp"
                Dim uid As String = Pole(pola, "uid")
                If speakers.Add(uid) Then Return "1"
                speakers.Remove(uid)
                Return "0"
        End Select
        Return "brak strony"
    End Function

    ' e-mail and password: a new key for that uid; uid and autokod: the key that uid was given.
    Function Zaloguj(pola As Dictionary(Of String, String)) As String
        Dim m As String() = Nothing
        If Pole(pola, "email") <> "" Then
            m = members.Find(Function(x) x(0) = Pole(pola, "email") And x(1) = Pole(pola, "pass"))
            If m IsNot Nothing Then
                keys(m(2)) = Guid.NewGuid().ToString("N")
                File.WriteAllLines(klucze, keys.Select(Function(k) k.Key & ";" & k.Value))
            End If
        ElseIf Pole(pola, "autokod") <> "" Then
            m = members.Find(Function(x) x(2) = Pole(pola, "uid") AndAlso keys.ContainsKey(x(2)) AndAlso keys(x(2)) = Pole(pola, "autokod"))
        End If
        If m Is Nothing Then Return "odmowa"
        ' ok#uid#name#role#surname#committee#pseudonym#(unused)#key
        Return String.Join("#", {"ok", m(2), m(3), m(5), m(4), m(6), m(7), "", keys(m(2))})
    End Function

    ' The member's page: while a vote is open, it hands the vote to the program.
    Function Strona(uid As String) As String
        Dim m As String() = members.Find(Function(x) x(2) = uid)
        Dim html As String = "<html><head><meta charset=""utf-8""><meta http-equiv=""refresh"" content=""5""></head><body><p>" &
            If(m Is Nothing, "", m(3) & " " & m(4)) & "</p>"
        If gid <> "" Then
            Dim tekst As String = question & vbCrLf & gid & vbCrLf & gkod & vbCrLf
            For Each c In choices
                tekst &= String.Join("#@", c) & vbCrLf
            Next
            tekst = tekst.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n")
            html &= "<script>window.external.glosowanie(" & gid & ", """ & tekst & """);</script>"
        End If
        Return html & "</body></html>"
    End Function

    ' A vote of member kto for choice glos/okod of the open vote gid/kod.
    Function Glosuj(pola As Dictionary(Of String, String)) As String
        Dim c As String() = choices.Find(Function(x) x(0) = Pole(pola, "glos") And x(1) = Pole(pola, "okod"))
        If gid = "" Or Pole(pola, "gid") <> gid Or Pole(pola, "kod") <> gkod Or c Is Nothing Then Return "odmowa"
        Console.WriteLine("Głos: członek " & Pole(pola, "kto") & ", głosowanie " & gid & ": " & c(2))
        Return "ok"
    End Function
End Module
