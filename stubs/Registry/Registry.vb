' Stand-in for the national immunisation registry's web pages and its forms site, which can't be
' had here. Usage: mono Registry.exe <port> <id> <pwd>. Serves on 127.0.0.1 until stopped, one line
' logged for each request. Its answers are computed from what it receives; index_ocs.jsp's record
' is answered in the registry's own layout, the one ocs.jsp's record is already in.
Imports System.IO
Imports System.Net
Imports System.Text

Module Registry
    Private ID As String
    Private Pwd As String
    ''' <summary>The accepted registrations, by resident number, vaccine code and date.</summary>
    Private ReadOnly Kept As New SortedDictionary(Of String, String)

    Private Const Page As String = "<html><head><meta charset=""utf-8""><title>{0}</title>{1}</head><body>{2}</body></html>"
    Private Const OcsScript As String = "<script>function fSetLogInf(key, value) { document.getElementById(key).value = value; }" &
        " function fOcsLoad() { document.getElementById('frm').submit(); }</script>"

    Sub Main(ByVal args() As String)
        ID = args(1)
        Pwd = args(2)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("registry stand-in on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim status As Integer = 200
            Dim html As String
            Try
                html = Answer(ctx.Request.HttpMethod, ctx.Request.Url.AbsolutePath.ToLowerInvariant(), ReadForm(ctx.Request))
                If html Is Nothing Then status = 404 : html = String.Format(Page, "404", "", "Not found")
            Catch ex As Exception
                status = 500 : html = String.Format(Page, "500", "", WebUtility.HtmlEncode(ex.Message))
            End Try
            Dim data As Byte() = Encoding.UTF8.GetBytes(html)
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = "text/html; charset=utf-8"
            ctx.Response.OutputStream.Write(data, 0, data.Length)
            ctx.Response.Close()
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath & " " & status)
        Loop
    End Sub

    ''' <summary>The url-encoded (UTF-8) fields of a POST.</summary>
    Private Function ReadForm(ByVal req As HttpListenerRequest) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If Not req.HasEntityBody Then Return form
        Using r As New StreamReader(req.InputStream, Encoding.UTF8)
            For Each pair As String In r.ReadToEnd().Split("&"c)
                Dim kv() As String = pair.Split(New Char() {"="c}, 2)
                If kv.Length = 2 Then form(Decode(kv(0))) = Decode(kv(1))
            Next
        End Using
        Return form
    End Function

    Private Function Decode(ByVal s As String) As String
        Return Uri.UnescapeDataString(s.Replace("+", " "))
    End Function

    Private Function Input(ByVal id As String, ByVal value As String) As String
        Return "<input type=""hidden"" id=""" & id & """ name=""" & id & """ value=""" & WebUtility.HtmlEncode(value) & """>"
    End Function

    Private Function Answer(ByVal method As String, ByVal path As String, ByVal form As Dictionary(Of String, String)) As String
        Select Case method & " " & path
            Case "GET /index_ocs.jsp", "GET /ocs.jsp"
                Return String.Format(Page, "예방접종등록", OcsScript, "<form id=""frm"" method=""post"" action=""blank.jsp"">" &
                    Input("inID", "") & Input("inPWD", "") & Input("inUsrInf", "") & Input("inVcnInf", "") & Input("inPage", path) & "</form>")
            Case "POST /blank.jsp"
                Return Blank(form)
            Case "GET /ocslogin.asp"
                Return String.Format(Page, "로그인", "<script>function click() { document.getElementById('frmLogin').submit(); }</script>",
                    "<form id=""frmLogin"" method=""post"" action=""forms.asp""><input type=""text"" id=""id"" name=""id"">" &
                    "<input type=""password"" id=""Pwd"" name=""Pwd""><button id=""login"" type=""submit"">로그인</button></form>")
            Case "POST /forms.asp"
                If Field(form, "id") <> ID OrElse Field(form, "Pwd") <> Pwd Then Return String.Format(Page, "로그인 실패", "", "<p id=""result"">로그인에 실패했습니다.</p>")
                Dim rows As New StringBuilder
                For Each k As KeyValuePair(Of String, String) In Kept
                    rows.Append("<tr><td>" & WebUtility.HtmlEncode(k.Value).Replace("|", "</td><td>") & "</td></tr>")
                Next
                Return String.Format(Page, "행정서식", "", "<h1>행정서식</h1><table id=""forms"">" & rows.ToString() & "</table>")
        End Select
        Return Nothing
    End Function

    Private Function Field(ByVal form As Dictionary(Of String, String), ByVal key As String) As String
        Dim v As String = Nothing
        Return If(form.TryGetValue(key, v), v, "")
    End Function

    ''' <summary>
    ''' Checks the account, then each record: the user record answers fields 0-27 with its status
    ''' at 28, the vaccination record fields 0-33 with its status at 34 ("0" accepted, "1" not).
    ''' </summary>
    Private Function Blank(ByVal form As Dictionary(Of String, String)) As String
        Dim stat As String = "2", usr As String = "", vcn As String = ""
        If Field(form, "inID") = ID AndAlso Field(form, "inPWD") = Pwd Then
            Dim u() As String = Fields(Field(form, "inUsrInf"), 28)
            Dim v() As String = If(Field(form, "inPage") = "/index_ocs.jsp", OwnLayout(Field(form, "inVcnInf")), Fields(Field(form, "inVcnInf"), 34))
            Dim vdate As Date
            u(28) = If(u(1) <> "" AndAlso u(6) <> "", "0", "1")
            v(34) = If(v(5) <> "" AndAlso Date.TryParseExact(v(7), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, vdate), "0", "1")
            If v(34) = "0" Then
                Dim key As String = v(1) & "|" & v(5) & "|" & v(7)
                If v(0) = "D" Then Kept.Remove(key) Else Kept(key) = v(7) & "|" & u(6) & "|" & v(1) & "|" & v(5) & "|" & v(6)
            End If
            stat = "1" : usr = String.Join("|", u) : vcn = String.Join("|", v)
        End If
        Return String.Format(Page, "blank", "", Input("otstat", stat) & Input("otusrinf", usr) & Input("otvcninf", vcn))
    End Function

    ''' <summary>
    ''' index_ocs.jsp's 47-field record in the registry's layout: fields 0-16 as sent (the vaccine
    ''' code at 5 from 17 when empty), 19-21 from 31-33 (용량, 나이, 개월수), 23 from 34 (접종부위),
    ''' 24 from 35 (검진의), the rest empty.
    ''' </summary>
    Private Function OwnLayout(ByVal record As String) As String()
        Dim sent() As String = Fields(record, 47)
        Dim v() As String = Fields("", 34)
        Array.Copy(sent, v, 17)
        If v(5) = "" Then v(5) = sent(17)
        v(19) = sent(31) : v(20) = sent(32) : v(21) = sent(33) : v(23) = sent(34) : v(24) = sent(35)
        Return v
    End Function

    ''' <summary>The record's fields 0 to count-1 (missing ones empty), plus an empty status field.</summary>
    Private Function Fields(ByVal record As String, ByVal count As Integer) As String()
        Dim f(count) As String
        Dim parts() As String = record.Split("|"c)
        For i As Integer = 0 To count
            f(i) = If(i < count AndAlso i < parts.Length, parts(i), "")
        Next
        Return f
    End Function
End Module
