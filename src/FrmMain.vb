' Translates text by driving a web translation page loaded in an embedded browser, with the window
' hiding to the tray. On load it registers F7 as a global hotkey, fills the two language lists and
' starts loading the page. WebBrowser1_DocumentCompleted then sets xLoaded once the top-level page
' is ready. A translation request writes the language codes from ChooseLan and the source text
' into the page's form fields, submits the form, pumps messages for about a second with WaitXsec
' and reads the result element, retrying or reloading when no answer appears. Timer1 retries the
' page load when a request finds the page not loaded.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by WebBrowser1_DocumentCompleted. Button1_Click refuses to submit while it is
    ''' False, and Timer1 stops retrying as soon as it turns True.
    ''' </summary>
    Dim xLoaded As Boolean = False '网页已载入
    ''' <summary>
    ''' Used for the first load, every reload and FrmView. Each of these must reach the same page,
    ''' because the fields sl, tl and text and the element result_box are looked up on it.
    ''' </summary>
    Dim xUrl As String = "http://translate.google.cn/" '翻译网址
    ''' <summary>
    ''' Index of the next Notice character that Timer2 appends to Label3. It is reset to 0 at the
    ''' end of each pass.
    ''' </summary>
    Dim Counter As Integer = 0
    Dim Notice As String = "注：1.窗口快捷键F7;  2.翻译内核是建立在谷歌引擎之上,故需连接网络.          "
    ''' <summary>
    ''' Reloads counts Timer1 ticks in the current retry run and is cleared when that timer stops.
    ''' Passes counts finished typewriter passes and is never reset, so once it reaches 2 the notice
    ''' stays static.
    ''' </summary>
    Dim Reloads, Passes As Integer
#Region "热键F7"

    Const SW_SHOWNORMAL = 1

    '  声明 Win32 API 函数 SetForegroundWindow
    Private Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As Integer) As Integer
    '声明 Win32 API 函数 ShowWindow     
    Private Declare Function ShowWindow Lib "user32.dll" Alias "ShowWindow" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer

    ''' <summary>
    ''' &amp;H312 is the Win32 WM_HOTKEY message, which arrives here because F7 is registered
    ''' against this form's handle. Each press toggles visibility. Showing also resets a minimized
    ''' state, since FrmMain_Resize hides the form when it is minimized. Every message, the hotkey
    ''' included, still goes on to the base WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        '窗体过程函数 WndProc
        If m.Msg = &H312 Then '收到热键消息
            If Me.Visible Then
                Me.Hide()
            Else
                Me.Show()
                If Not Me.WindowState = FormWindowState.Normal Then Me.WindowState = FormWindowState.Normal
            End If
           
        End If
        MyBase.WndProc(m)
    End Sub

   
    '窗体卸载事件
    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Uses id 1, the same id FrmMain_Load registered with, so the hotkey is released while its
        ' window handle still exists.
        ModHotk.UnRegisterHotKey(Me.Handle, 1) '取消注册热键
    End Sub
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Registers F7 with id 1 and no modifiers against this form's handle. A False return only
        ' raises a message box; the rest of the form still loads and works without the hotkey.
        Dim B As Boolean = ModHotk.RegisterHotKey(Me.Handle, 1, 0, Keys.F7) '热键注册设置

        If B = False Then
            MsgBox("热键 F7 注册失败.")
        End If

        ' Emptied so Timer2 can build the notice up one character at a time.
        Label3.Text = ""

        ' These display names are what ChooseLan maps to codes, so any name added here needs a
        ' matching Case there or it falls back to "auto". The first entry is automatic detection,
        ' which only the source list offers.
        Com1.Items.Add("检测语言")
        Com1.Items.Add("英语")
        Com1.Items.Add("中文")
        Com1.Items.Add("日语")
        Com1.Items.Add("阿尔巴尼亚语")
        Com1.Items.Add("阿拉伯语")
        Com1.Items.Add("阿塞拜疆语")
        Com1.Items.Add("爱尔兰语")
        Com1.Items.Add("爱沙尼亚语")
        Com1.Items.Add("白俄罗斯语")
        Com1.Items.Add("保加利亚语")
        Com1.Items.Add("冰岛语")
        Com1.Items.Add("波兰语")
        Com1.Items.Add("波斯语")
        Com1.Items.Add("布尔文(南非荷兰语)")
        Com1.Items.Add("丹麦语")
        Com1.Items.Add("德语")
        Com1.Items.Add("俄语")
        Com1.Items.Add("法语")
        Com1.Items.Add("菲律宾语")
        Com1.Items.Add("芬兰语")
        Com1.Items.Add("格鲁吉亚语")
        Com1.Items.Add("古吉拉特语")
        Com1.Items.Add("海地克里奥尔语")
        Com1.Items.Add("韩语")
        Com1.Items.Add("荷兰语")
        Com1.Items.Add("加利西亚语")
        Com1.Items.Add("加泰罗尼亚语")
        Com1.Items.Add("捷克语")
        Com1.Items.Add("克罗地亚语")
        Com1.Items.Add("拉脱维亚语")
        Com1.Items.Add("拉丁语")
        Com1.Items.Add("立陶宛语")
        Com1.Items.Add("罗马尼亚语")
        Com1.Items.Add("马耳他语")
        Com1.Items.Add("马来语")
        Com1.Items.Add("马其顿语")
        Com1.Items.Add("挪威语")
        Com1.Items.Add("葡萄牙语")
        Com1.Items.Add("瑞典语")
        Com1.Items.Add("塞尔维亚语")
        Com1.Items.Add("斯洛伐克语")
        Com1.Items.Add("斯洛文尼亚语")
        Com1.Items.Add("斯瓦希里语")
        Com1.Items.Add("泰语")
        Com1.Items.Add("土耳其语")
        Com1.Items.Add("威尔士语")
        Com1.Items.Add("乌克兰语")
        Com1.Items.Add("西班牙的巴斯克语")
        Com1.Items.Add("西班牙语")
        Com1.Items.Add("希伯来语")
        Com1.Items.Add("希腊语")
        Com1.Items.Add("匈牙利语")
        Com1.Items.Add("亚美尼亚语")
        Com1.Items.Add("意大利语")
        Com1.Items.Add("意第绪语")
        Com1.Items.Add("印地语")
        Com1.Items.Add("印度乌尔都语")
        Com1.Items.Add("印度的泰卢固语")
        Com1.Items.Add("印度的泰米尔语")
        Com1.Items.Add("印度的卡纳达语")
        Com1.Items.Add("印尼语")
        Com1.Items.Add("越南语")
        Com1.Text = "检测语言"

        ' The target list has no detection entry and offers simplified and traditional Chinese
        ' separately; ChooseLan handles both names.
        Com2.Items.Add("中文(简体)")
        Com2.Items.Add("中文(繁体)")
        Com2.Items.Add("英语")
        Com2.Items.Add("日语")
        Com2.Items.Add("阿尔巴尼亚语")
        Com2.Items.Add("阿拉伯语")
        Com2.Items.Add("阿塞拜疆语")
        Com2.Items.Add("爱尔兰语")
        Com2.Items.Add("爱沙尼亚语")
        Com2.Items.Add("白俄罗斯语")
        Com2.Items.Add("保加利亚语")
        Com2.Items.Add("冰岛语")
        Com2.Items.Add("波兰语")
        Com2.Items.Add("波斯语")
        Com2.Items.Add("布尔文(南非荷兰语)")
        Com2.Items.Add("丹麦语")
        Com2.Items.Add("德语")
        Com2.Items.Add("俄语")
        Com2.Items.Add("法语")
        Com2.Items.Add("菲律宾语")
        Com2.Items.Add("芬兰语")
        Com2.Items.Add("格鲁吉亚语")
        Com2.Items.Add("古吉拉特语")
        Com2.Items.Add("海地克里奥尔语")
        Com2.Items.Add("韩语")
        Com2.Items.Add("荷兰语")
        Com2.Items.Add("加利西亚语")
        Com2.Items.Add("加泰罗尼亚语")
        Com2.Items.Add("捷克语")
        Com2.Items.Add("克罗地亚语")
        Com2.Items.Add("拉脱维亚语")
        Com2.Items.Add("拉丁语")
        Com2.Items.Add("立陶宛语")
        Com2.Items.Add("罗马尼亚语")
        Com2.Items.Add("马耳他语")
        Com2.Items.Add("马来语")
        Com2.Items.Add("马其顿语")
        Com2.Items.Add("挪威语")
        Com2.Items.Add("葡萄牙语")
        Com2.Items.Add("瑞典语")
        Com2.Items.Add("塞尔维亚语")
        Com2.Items.Add("斯洛伐克语")
        Com2.Items.Add("斯洛文尼亚语")
        Com2.Items.Add("斯瓦希里语")
        Com2.Items.Add("泰语")
        Com2.Items.Add("土耳其语")
        Com2.Items.Add("威尔士语")
        Com2.Items.Add("乌克兰语")
        Com2.Items.Add("西班牙的巴斯克语")
        Com2.Items.Add("西班牙语")
        Com2.Items.Add("希伯来语")
        Com2.Items.Add("希腊语")
        Com2.Items.Add("匈牙利语")
        Com2.Items.Add("亚美尼亚语")
        Com2.Items.Add("意大利语")
        Com2.Items.Add("意第绪语")
        Com2.Items.Add("印地语")
        Com2.Items.Add("印度乌尔都语")
        Com2.Items.Add("印度的泰卢固语")
        Com2.Items.Add("印度的泰米尔语")
        Com2.Items.Add("印度的卡纳达语")
        Com2.Items.Add("印尼语")
        Com2.Items.Add("越南语")
        Com2.Text = "中文(简体)"
        ' The translation page starts loading here, and DocumentCompleted sets xLoaded once it is
        ' ready.
        WebBrowser1.Navigate(xUrl) '加载网页
        txt1.Focus()

    End Sub
#End Region '-------------------------热键声明结束

    '窗体缩放事件
    Private Sub FrmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Hiding leaves only the tray icon. The form comes back through a left click on
        ' NotifyIcon1, the 显示 menu item or F7, and each of these also restores the Normal window
        ' state.
        If Me.WindowState = FormWindowState.Minimized Then '托管到右下角
            Me.Hide()
        End If
    End Sub
    '分隔框移动事件
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Keeps each language box in step with its half of the splitter. Example: with
        ' SplitterDistance 300, SplitterWidth 4 and a container 700 wide, Com1 becomes 300 - 57 =
        ' 243 wide and Com2 becomes 700 - 300 - 4 - 66 = 330.
        Com1.Width = Me.SplitContainer1.SplitterDistance - 57 '语言下拉框1
        Com2.Width = Me.SplitContainer1.Width - Me.SplitContainer1.SplitterDistance - Me.SplitContainer1.SplitterWidth - 66 '语言下拉框2
    End Sub
    '状态托盘鼠标单击事件
    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' A left click restores and activates the window, and a right click opens the tray's
        ' context menu. Any other button does nothing.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Show()
            If Not Me.WindowState = FormWindowState.Normal Then Me.WindowState = FormWindowState.Normal
            ' The declared SetForegroundWindow takes the handle as an Integer, hence ToInt32 on
            ' the IntPtr.
            SetForegroundWindow(Me.Handle.ToInt32()) '设置窗体为激活
        Else
            If e.Button = Windows.Forms.MouseButtons.Right Then
                NotifyIcon1.ContextMenuStrip.Show()
            End If
        End If
    End Sub
    '鼠标移到状态条显示当前信息
    Private Sub NotifyIcon1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseMove
        ' Rebuilds the tray tooltip from the current window title on every mouse move over the
        ' icon.
        NotifyIcon1.Text = Me.Text & "By Author"
    End Sub
    '点右小键点击显示
    Private Sub 显示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 显示ToolStripMenuItem.Click
        ' Same restore-and-activate sequence as a left click on the tray icon.
        Me.Show()
        If Not Me.WindowState = FormWindowState.Normal Then Me.WindowState = FormWindowState.Normal
        SetForegroundWindow(Me.Handle.ToInt32())
    End Sub
    '窗体退出事件
    Private Sub 退出EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 退出EToolStripMenuItem.Click
        End
    End Sub
    '点击网页版翻译
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Reuses the FrmView default instance. If it is already showing it is only activated;
        ' otherwise it is shown and pointed at the same address as the embedded page.
        If FrmView.Visible = True Then
            SetForegroundWindow(FrmView.Handle.ToInt32()) '设置窗体为激活状态
        Else '转入Google翻译网页
            FrmView.Show()
            FrmView.WebBrowser1.Navigate(xUrl)
        End If
    End Sub

    Private Sub txt1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt1.KeyPress
        ' ControlChars.Cr is the Enter key's character.
        If e.KeyChar = ControlChars.Cr Then
            ' Runs the same path as clicking the button. Button1_Click never reads its sender or
            ' arguments, so the values passed have no effect.
            Button1_Click(My.Forms, e) '执行点击操作
            ' The queued Backspace is processed after this handler returns, so it lands after the
            ' Enter character has gone into the box and removes it.
            SendKeys.Send("{BACKSPACE}") '清空Enter字符串
        End If
    End Sub

    ''' <summary>
    ''' These MouseMove handlers only put a hint for the control under the pointer into
    ''' ToolStripStatusLabel1. Nothing clears it, so the last hint stays until another control
    ''' replaces it.
    ''' </summary>
    Private Sub SplitContainer1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseMove
        ToolStripStatusLabel1.Text = "左右拖动此长条可以改变左右文本框大小"
    End Sub

    Private Sub txt1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt1.MouseMove
        ToolStripStatusLabel1.Text = "源语言文件(注:支持文本拖放操作)"
    End Sub

    Private Sub txt2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt2.MouseDown

    End Sub

    Private Sub txt2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt2.MouseMove
        ToolStripStatusLabel1.Text = "翻译后文本"
    End Sub

    Private Sub Com1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com1.MouseMove
        ToolStripStatusLabel1.Text = "选择源语言种类"
    End Sub

    Private Sub Com2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Com2.MouseMove
        ToolStripStatusLabel1.Text = "选择目标语言种类"
    End Sub

    Private Sub Button1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        ToolStripStatusLabel1.Text = "执行翻译"
    End Sub

    Private Sub ToolStripStatusLabel5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripStatusLabel5.MouseMove
        ToolStripStatusLabel1.Text = "当前翻译重复连接次数"
    End Sub

    Private Sub ToolStripStatusLabel6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripStatusLabel6.MouseMove
        ToolStripStatusLabel1.Text = "当前重复连接网络次数"
    End Sub

    Private Sub ToolStripProgressBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripProgressBar1.MouseMove
        ToolStripStatusLabel1.Text = "当前翻译进度"
    End Sub

    Private Sub ToolStripStatusLabel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripStatusLabel2.MouseMove
        ToolStripStatusLabel1.Text = "邮件联系:contact@translator.example"
    End Sub

    Private Sub ToolStripStatusLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel2.Click
        System.Diagnostics.Process.Start("mailto:contact@translator.example")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' With this in force, a failing step, such as a form field or result element not found, is
        ' skipped and execution continues with the next statement instead of stopping the method.
        On Error Resume Next
        ' Whitespace-only input counts as empty, so nothing is submitted.
        If Trim(txt1.Text) = "" Then
            MsgBox("请先输入所要翻译的内容...", MsgBoxStyle.Exclamation, "错误提示")
            txt1.Focus() '给焦点
            Exit Sub
        End If
        ' xLoaded is set only once the top-level page has finished loading. Until then, Timer1
        ' reloads the page instead of submitting to it.
        If xLoaded = False Then
            ' Starting Timer1 begins the reload retries. This call exits without translating, so
            ' the user must click again once the page has loaded.
            Timer1.Enabled = True '开始下载
            MsgBox("软件当前未能连接到因特网,请确认...", MsgBoxStyle.Exclamation, "错误提示")
            Button1.Focus() '失去焦点
            Exit Sub
        End If
        ' The button stays disabled and the bar animated until either the success branch or the
        ' give-up branch below resets them.
        Button1.Enabled = False '开始设定
        ToolStripProgressBar1.Style = Windows.Forms.ProgressBarStyle.Marquee
        ' k counts unanswered submissions for this click only.
        Dim k As Integer = 0
        ' Cleared once, before the retry label, so text from earlier attempts never piles up.
        txt2.Clear() '清空
' Each retry jumps back here and writes all three fields again before resubmitting.
ContinueF: '跳到此面可以重复
        '/////设定语言种类/////
        WebBrowser1.Document.All("sl").SetAttribute("value", ChooseLan(Com1.Text)) '设置源语言代码
        WebBrowser1.Document.All("tl").SetAttribute("value", ChooseLan(Com2.Text)) '设置目标语言代码
        '/////写入源语言/////
        WebBrowser1.Document.All("text").SetAttribute("value", txt1.Text) '设置内容
        '提交翻译
        WebBrowser1.Document.Forms(0).InvokeMember("submit")
        WebBrowser1.ObjectForScripting = False
        ' Pumps messages for one second so the browser can process the submit while this method
        ' waits.
        WaitXsec(1) '等待内容返回
        '/////判断翻译结果/////
        If WebBrowser1.Document.GetElementById("result_box").InnerText = "" Or WebBrowser1.Document.GetElementById("result_box").InnerText = "正在翻译..." Then
            ' Example: the first unanswered read makes k 1 and the second makes it 2, and both
            ' loop back. The third makes k 3, so at most three submissions are made before giving
            ' up.
            k += 1
            ToolStripStatusLabel5.Text = k
            If k < 3 Then '重复3次
                GoTo ContinueF
            Else
                ToolStripStatusLabel5.Text = ""
                Button1.Enabled = True '重新连接
                ToolStripProgressBar1.Style = Windows.Forms.ProgressBarStyle.Blocks
                ' The reload makes DocumentCompleted run again and refresh xLoaded, so the next
                ' click works against a freshly loaded page.
                WebBrowser1.Navigate(xUrl)
                MsgBox("此次翻译失败,请重按[翻译]按钮继续...", MsgBoxStyle.Exclamation, "错误提示")
                Exit Sub
            End If
        Else
            ' Read once into st; the loop below consumes st from the front.
            Dim st As String = WebBrowser1.Document.GetElementById("result_box").InnerText
            '/////处理换行和普通通行时候的显示/////
            If InStr(st, "<br>") Then
                Do While InStr(st, "<br>")
                    Dim S1 As String = Strings.Left(st, InStr(st, "<br>") - 1)
                    st = Strings.Right(st, Len(st) - InStr(st, "<br>") - 3)
                    If txt2.Text = "" Then
                        txt2.Text = S1
                    Else
                        txt2.Text = txt2.Text & vbCrLf & S1
                    End If
                Loop
                txt2.Text = txt2.Text & vbCrLf & st
            Else
                ' Text without a marker is shown unchanged.
                txt2.Text = st
            End If

            ToolStripStatusLabel5.Text = ""
            Button1.Enabled = True '开始转换
            ToolStripProgressBar1.Style = Windows.Forms.ProgressBarStyle.Blocks
        End If
    End Sub

    Private Sub Button2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        ToolStripStatusLabel1.Text = "打开Google翻译网页版"
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        '当加载完后执行
        If e.Url = WebBrowser1.Document.Url Then
            xLoaded = True  '已下载
            txt1.Focus() '填完自动获得焦点
        Else
            xLoaded = False  '正在下载
            Button1.Focus() '失去焦点
        End If

    End Sub

    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        ' Cancelling keeps any link or script that would open a new window from leaving the
        ' embedded browser, and that request is dropped.
        e.Cancel = True '窗体控件拦截
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Ticks 1 and 2 reload the page, and tick 3 stops the timer. With the 1500 ms interval
        ' that gives about 4.5 s of retries, ending sooner once xLoaded turns true.
        Reloads += 1
        ToolStripStatusLabel6.Text = Reloads
        ' Stopping also resets Reloads, so the next failed click starts a fresh run at tick 1.
        If xLoaded Or Reloads > 2 Then '超过3次停止
            Timer1.Enabled = False
            Reloads = 0
            ToolStripStatusLabel6.Text = ""
        Else
            ' Each reload ends in DocumentCompleted, which is what can turn xLoaded True before a
            ' later tick.
            WebBrowser1.Navigate(xUrl)
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick



        Try
            ' Typewriter effect on Label3: one character of Notice per tick. After two passes the full
            ' text is shown and the timer stops.
            If Counter = (Notice.Length - 1) Then
                ' Example: with a 10-character notice, ticks append indexes 0 to 8. On the next
                ' tick Counter equals 9, so the label is emptied and a new pass begins again from
                ' index 0.
                Label3.Text = ""
                Counter = 0
                Passes = Passes + 1

            End If

            Label3.Text &= Notice(Counter)
            Counter = Counter + 1


            ' The check runs after the append. On the tick that starts the third pass, the single
            ' new character is therefore replaced at once by the whole notice.
            If Passes >= 2 Then
                Timer2.Enabled = False
                Label3.Text = Notice
            End If


        Catch ex As Exception
            ' Any exception in a tick is reported in a message box, and the timer keeps running
            ' unless it was already stopped above.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    '语言代码
    Public Function ChooseLan(ByVal Str As String) As String
        ' Matches the exact display names from both lists. Both Chinese simplified names return
        ' zh-CN, and any text not listed, including an empty box, returns "auto".
        Select Case Str
            Case "检测语言"
                Return "auto"
            Case "阿尔巴尼亚语"
                Return "sq"
            Case "阿拉伯语"
                Return "ar"
            Case "阿塞拜疆语"
                Return "az"
            Case "爱尔兰语"
                Return "ga"
            Case "爱沙尼亚语"
                Return "et"
            Case "白俄罗斯语"
                Return "be"
            Case "保加利亚语"
                Return "bg"
            Case "冰岛语"
                Return "is"
            Case "波兰语"
                Return "pl"
            Case "波斯语"
                Return "fa"
            Case "布尔文(南非荷兰语)"
                Return "af"
            Case "丹麦语"
                Return "da"
            Case "德语"
                Return "de"
            Case "俄语"
                Return "ru"
            Case "法语"
                Return "fr"
            Case "菲律宾语"
                Return "tl"
            Case "芬兰语"
                Return "fi"
            Case "格鲁吉亚语"
                Return "ka"
            Case "古吉拉特语"
                Return "gu"
            Case "海地克里奥尔语"
                Return "ht"
            Case "韩语"
                Return "ko"
            Case "荷兰语"
                Return "nl"
            Case "加利西亚语"
                Return "gl"
            Case "加泰罗尼亚语"
                Return "ca"
            Case "捷克语"
                Return "cs"
            Case "克罗地亚语"
                Return "hr"
            Case "拉脱维亚语"
                Return "lv"
            Case "拉丁语"
                Return "la"
            Case "立陶宛语"
                Return "lt"
            Case "罗马尼亚语"
                Return "ro"
            Case "马耳他语"
                Return "mt"
            Case "马来语"
                Return "ms"
            Case "马其顿语"
                Return "mk"
            Case "孟加拉语" '2.0 版本已无此语种
                Return "bn"
            Case "挪威语"
                Return "no"
            Case "葡萄牙语"
                Return "pt"
            Case "日语"
                Return "ja"
            Case "瑞典语"
                Return "sv"
            Case "塞尔维亚语"
                Return "sr"
            Case "斯洛伐克语"
                Return "sk"
            Case "斯洛文尼亚语"
                Return "sl"
            Case "斯瓦希里语"
                Return "sw"
            Case "泰语"
                Return "th"
            Case "土耳其语"
                Return "tr"
            Case "威尔士语"
                Return "cy"
            Case "乌克兰语"
                Return "uk"
            Case "西班牙的巴斯克语"
                Return "eu"
            Case "西班牙语"
                Return "es"
            Case "希伯来语"
                Return "iw"
            Case "希腊语"
                Return "el"
            Case "匈牙利语"
                Return "hu"
            Case "亚美尼亚语"
                Return "hy"
            Case "意大利语"
                Return "it"
            Case "意第绪语"
                Return "yi"
            Case "印地语"
                Return "hi"
            Case "印度乌尔都语"
                Return "ur"
            Case "印度的泰卢固语"
                Return "te"
            Case "印度的泰米尔语"
                Return "ta"
            Case "印度的卡纳达语"
                Return "kn"
            Case "印尼语"
                Return "id"
            Case "英语"
                Return "en"
            Case "越南语"
                Return "vi"
            Case "中文(繁体)"
                Return "zh-TW"
            Case "中文(简体)"
                Return "zh-CN"
            Case "中文"
                Return "zh-CN"
            Case Else
                Return "auto"
        End Select
    End Function
    ''' <summary>
    ''' Busy-waits for Sec seconds while calling DoEvents, so the form and the browser keep handling
    ''' messages. Zero or a negative Sec returns at once. The empty-string result is ignored by its
    ''' caller.
    ''' </summary>
    Function WaitXsec(ByVal Sec As Single)
        On Error Resume Next
        Dim TimeStart As Double
        ' Times are seconds on the Stopwatch counter, read on each pass; it does not wrap at midnight.
        TimeStart = Stopwatch.GetTimestamp / Stopwatch.Frequency
        While Stopwatch.GetTimestamp / Stopwatch.Frequency < TimeStart + Sec
            My.Application.DoEvents()
        End While
        Return ""
    End Function
    Private Sub txt1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txt1.DragEnter

        ' Only drags that carry text are accepted. Other formats get the no-drop effect and never
        ' reach txt1_DragDrop.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub txt1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txt1.DragDrop
        ' The dropped text replaces the existing source text rather than being appended to it.
        txt1.Text = e.Data.GetData(DataFormats.Text)
    End Sub

End Class
