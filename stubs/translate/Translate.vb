' Stand-in for the translation site that the program's xUrl names, which these machines cannot
' reach. The program gets here through http_proxy, so each request line carries the site's absolute
' URL. A request without text gets the page: a form (method get) with the fields sl, tl and text and
' an element result_box. With text, result_box holds the translation made by Debian's apertium for
' the language pairs that are installed, line by line, the lines joined by a literal "<br>"; a pair
' apertium lacks (auto, zh-CN, ...) leaves result_box empty. Usage: translate.exe PORT
Imports System.Net
Imports System.Web

Module Translate
    Const Page As String = "<html><head><meta charset=""utf-8""><title>Translate</title></head><body>" &
        "<form method=""get"" action=""/""><input id=""sl"" name=""sl""><input id=""tl"" name=""tl"">" &
        "<textarea id=""text"" name=""text""></textarea><input type=""submit"" value=""Translate""></form>" &
        "<div id=""result_box"">{0}</div></body></html>"

    ' 程序的语言代码对应 apertium 的代码
    ReadOnly Codes As New Dictionary(Of String, String) From {
        {"en", "eng"}, {"es", "spa"}, {"ca", "cat"}, {"fr", "fra"}, {"pt", "por"}, {"it", "ita"},
        {"gl", "glg"}, {"eu", "eus"}, {"de", "deu"}, {"nl", "nld"}, {"da", "dan"}, {"sv", "swe"}}

    ' 已安装的 apertium 语言对, 启动时读一次
    ReadOnly Pairs As String() = Run("-l", "").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(m) m.Trim()).ToArray()

    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("ready")
        Do
            Dim c As HttpListenerContext = listener.GetContext()
            Dim q = HttpUtility.ParseQueryString(c.Request.Url.Query, Text.Encoding.UTF8)
            Dim result As String = ""
            If q("text") IsNot Nothing Then result = Apertium(q("sl"), q("tl"), q("text"))
            Dim data() As Byte = Text.Encoding.UTF8.GetBytes(String.Format(Page, WebUtility.HtmlEncode(result)))
            c.Response.ContentType = "text/html; charset=utf-8"
            c.Response.OutputStream.Write(data, 0, data.Length)
            c.Response.Close()
        Loop
    End Sub

    ' 以 apertium 逐行翻译; 没有此语言对时返回空串
    Function Apertium(ByVal sl As String, ByVal tl As String, ByVal text As String) As String
        If sl Is Nothing OrElse tl Is Nothing OrElse Not Codes.ContainsKey(sl) OrElse Not Codes.ContainsKey(tl) Then Return ""
        Dim pair As String = Codes(sl) & "-" & Codes(tl)
        If Not Pairs.Contains(pair) Then Return ""
        Dim output() As String = Run(pair, text.Replace(vbCr, "") & vbLf).Replace(vbCr, "").TrimEnd(vbLf(0)).Split({vbLf}, StringSplitOptions.None)
        Return String.Join("<br>", output)
    End Function

    Function Run(ByVal args As String, ByVal input As String) As String
        Dim p As New ProcessStartInfo("apertium", args)
        p.UseShellExecute = False
        p.RedirectStandardInput = True
        p.RedirectStandardOutput = True
        p.StandardOutputEncoding = Text.Encoding.UTF8
        Using proc As Process = Process.Start(p)
            Dim stdin As New IO.StreamWriter(proc.StandardInput.BaseStream, New Text.UTF8Encoding(False))
            stdin.Write(input)
            stdin.Close()
            Dim out As String = proc.StandardOutput.ReadToEnd()
            proc.WaitForExit()
            Return out
        End Using
    End Function
End Module
