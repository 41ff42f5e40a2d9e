' Holds the program's user-facing text for simplified Chinese, traditional Chinese and English,
' and writes captions onto the main, import, download and download-centre forms. The numbered lang
' fields are shared global state: other code reads them for messages. lang_init fills them by
' calling zh_CN first as a baseline, then zh_TW converts that baseline in place, or en overwrites
' it with English. The order matters: zh_TW only transforms whatever is already stored, and en
' leaves any field or caption it does not assign with its Chinese value.
Namespace LanreTec
Module Modlang
    ''' <summary>
    ''' Message slots addressed only by number; the tables below assign lang1 through lang71, and
    ''' the same number must carry the same meaning in every language table because callers pick a
    ''' message by its field.
    ''' </summary>
    Public lang1 As String
    Public lang2 As String
    Public lang3 As String
    Public lang4 As String
    Public lang5 As String
    Public lang6 As String
    Public lang7 As String
    Public lang8 As String
    Public lang9 As String
    Public lang10 As String
    Public lang11 As String
    Public lang12 As String
    Public lang13 As String
    Public lang14 As String
    Public lang15 As String
    Public lang16 As String
    Public lang17 As String
    Public lang18 As String
    Public lang19 As String
    Public lang20 As String
    Public lang21 As String
    Public lang22 As String
    Public lang23 As String
    Public lang24 As String
    Public lang25 As String
    Public lang26 As String
    Public lang27 As String
    Public lang28 As String
    Public lang29 As String
    Public lang30 As String
    Public lang31 As String
    Public lang32 As String
    Public lang33 As String
    Public lang34 As String
    Public lang35 As String
    Public lang36 As String
    Public lang37 As String
    Public lang38 As String
    Public lang39 As String
    Public lang40 As String
    Public lang41 As String
    Public lang42 As String
    Public lang43 As String
    Public lang44 As String
    Public lang45 As String
    Public lang46 As String
    Public lang47 As String
    Public lang48 As String
    Public lang49 As String
    Public lang50 As String
    Public lang51 As String
    Public lang52 As String
    Public lang53 As String
    Public lang54 As String
    Public lang55 As String
    Public lang56 As String
    Public lang57 As String
    Public lang58 As String
    Public lang59 As String
    Public lang60 As String
    Public lang61 As String
    Public lang62 As String
    Public lang63 As String
    Public lang64 As String
    Public lang65 As String
    Public lang66 As String
    Public lang67 As String
    Public lang68 As String
    Public lang69 As String
    Public lang70 As String
    Public lang71 As String
    Public lang72 As String
    Public lang73 As String
    Public lang74 As String
    Public lang75 As String
    Public lang76 As String
    Public lang77 As String
    Public lang78 As String
    Public lang79 As String
    Public lang80 As String
    Public lang81 As String
    Public lang82 As String
    Public lang83 As String
    Public lang84 As String
    Public lang85 As String
    Public lang86 As String
    Public lang87 As String
    Public lang88 As String
    Public lang89 As String
    Public lang90 As String
    Public lang91 As String
    Public lang92 As String
    Public lang93 As String
    Public lang94 As String
    Public lang95 As String
    Public lang96 As String
    Public lang97 As String
    Public lang98 As String
    Public lang99 As String
    Public lang100 As String

    ''' <summary>
    ''' Chooses the interface language from the lang value. Traces: "zh-TW" lowercases to "zh-tw"
    ''' and runs zh_TW; "en-US" becomes "en-us", matches no Case, then its first two characters "en"
    ''' select en; "fr-FR" matches nothing, shows two notices and stays simplified Chinese.
    ''' </summary>
    Public Sub lang_init()
        ' Runs unconditionally so every field and caption has a value before any branch; zh_TW
        ' depends on this because it converts existing text rather than supplying its own.
        Call zh_CN()
        ' LCase makes the match case-insensitive, so "ZH-CN" and "zh-cn" take the same arm. VB
        ' Select Case never falls through, so an arm with no statements simply keeps the baseline.
        Select Case LCase(lang)
            ' Empty on purpose: simplified Chinese is already loaded by the call above.
            Case "zh-cn"
            Case "zh-tw"
                Call zh_TW()
            ' Like zh-cn, the script tag for simplified Chinese needs no further work.
            Case "zh-hans"
            Case "zh-hant"
                Call zh_TW()
            Case Else
                ' Prefix test covering every English variant, such as "en-GB" or "en-AU", without
                ' listing them; it reads lang as passed in, not the lowercased copy.
                If Left(lang, 2) = "en" Then
                    Call en()
                Else
                    ' Any other language falls back to the simplified Chinese already loaded. The
                    ' first notice is modeless text only, and the second tells the user the
                    ' program continues in Chinese.
                    MsgBox("不支持您的语言，您可以发送邮件给我" & vbNewLine & "Not support yours language, you can send mail to me.")
                    MsgBox("程序将以中文继续" & vbNewLine & "Program will be Chinese to continue", MsgBoxStyle.Information)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Assigns every simplified Chinese message and caption outright, with no dependence on prior
    ''' values, so calling it again always restores the full Chinese baseline.
    ''' </summary>
    Public Sub zh_CN()
        lang1 = "LanreTec "
        lang2 = "你的电脑内存太小啦，赶快升级，不然没法运行MC"
        lang3 = "当前可用内存太小啦，关闭一些程序再试试吧，不行就重装吧~哈哈"
        lang4 = "未找到X64Java，对于X64系统，建议使用X64Java程序，请重新安装Java7或以上版本64位java"
        lang5 = "未能找到X86Java，目前MC需要X86版本java，请重新安装Java7或以上版本32位java"
        lang6 = "未找到X86Java，请重新安装Java7或以上版本32位java"
        lang7 = "无法获取系统平台信息，无法判断X86或X64平台"
        lang8 = "致命错误"
        lang9 = "未发现.minecraft文件夹，请选择更新MC或导入MC"
        lang10 = "缺少库文件，单击确定下载"
        lang11 = "用户名禁止含有如下字符：空格，引号，冒号，斜杠等烂七八遭标点及怪异字符"
        lang12 = "奇葩错误，导致崩溃，疑似内存故障"
        lang13 = "我猜你最近一定经常蓝屏或者0xc5"
        lang14 = "作者"
        lang15 = "如果无法访问，请访问备用地址"
        lang16 = "这个MC版本中存在不支持64bit的组件，所以无法以X64模式启动，尝试下载natives"
        lang17 = "貌似是内存设置过大了呢，重试一下吧"
        lang18 = "关于英明神武的作者"
        lang19 = "该MC版本存在错误，无法使用"
        lang20 = "老版本MC"
        lang21 = "语言包已经存在，是否重新下载"
        lang22 = "下载失败"
        lang23 = "下载完成"
        lang24 = "操作超时"
        lang25 = "出现网络问题！"
        lang26 = "用户名或密码不合法"
        lang27 = "使用时出现内部错误"
        lang28 = "用户不存在,请注册"
        lang29 = "需要验证"
        lang30 = "密码错误,请使用LanreTec重新初始化"
        lang31 = "认证成功"
        lang32 = "未知代码,建议更新LanreTec"
        lang33 = "正在进行正版登陆验证"
        lang34 = "登录失败"
        lang35 = "密码不能为空"
        lang36 = "服务器出现故障无法连接"
        lang37 = "发现新版本，是否更新"
        lang38 = "是否为生成的EXE在桌面生成快捷方式?"
        lang39 = "请下载后解压缩到"
        lang40 = "有下载任务，程序将隐藏并在下载完成后退出"
        lang41 = "启动失败，natives貌似有问题，尝试更新并删除对应版本的natives下的所有dll文件"
        lang42 = "选择一个包含一个或多个旧版的.minecraft的文件夹"
        lang43 = "下载成功"
        lang44 = "下载任务被取消"
        lang45 = "正在下载文件列表"
        lang46 = "正在准备要下载的文件列表"
        lang47 = "正在下载："
        lang48 = "正在取消任务"
        lang49 = "你的电脑运行MC真的很很很勉强"
        lang50 = "发现多个版本的native，自动选择第一个"
        lang51 = "该版本存在已知BUG，建议更换其他版本"
        lang52 = "发现存在重大更新的新版本"
        lang53 = "导入完成"
        lang54 = "输入一个新的名称"
        lang55 = "无法删除存储于.minecraft\bin的MC版本，因为无法判断哪些文件与之关联,建议手动删除"
        lang56 = "缺少此版本的json，单机确定从官方获取正确的json文件"
        lang57 = "缺少此版本json，此版本错误"
        lang58 = "更新成功"
        lang59 = "是否重命名文件夹"
        lang60 = "调用windows自带压缩模块错误且winrar不存在或不正确，请手动解压缩文件！"
        lang61 = "我很奇怪你是如何启动这个程序的，或者说你的系统版本让我很诧异，所以我决定end"
        lang62 = "win98已经是老古董了。。。我不确定是否能用，还有就是每次启动都会出现这个窗口。。。"
        lang63 = "解压缩文件："
        ' %1 and %2 are literal tokens kept in the text; the English table uses the same tokens in
        ' the same messages, so any code that fills them works in either language.
        lang64 = "请手动将文件%1解压缩至文件夹%2"
        lang65 = "这里比较空，所以写点字。。。没有意义。。。"
        ' %1 here again is a token for substitution, matching the English version of this message.
        lang66 = "下载%1失败"
        lang67 = "正在下载游戏主文件"
        lang68 = "正在更新列表"
        lang69 = "删除不需要的文件"
        lang70 = "发现一个该版本的主游戏文件%1，是否重新下载？"
        lang71 = "不兼容的启动信息：%1，请尝试更新本程序或联系作者"

        ' Refers to the forms through VB default form instances, so these assignments act on the
        ' same instance the rest of the program shows; each named control must exist on its form
        ' or the line fails.
        Frmmain.Label1.Text = "找到的MC版本"
        Frmmain.Label3.Text = "内存总大小"
        Frmmain.Label4.Text = "内存剩余大小"
        Frmmain.Label7.Text = "建议MC内存(MB)"
        Frmmain.CheckBox2.Text = "如果X64启动失败, 则在此选择X86模式"
        Frmmain.Label2.Text = "玩家名称"
        Frmmain.CheckBox1.Text = "生成EXE启动文件"
        Frmmain.Button1.Text = "开始游戏"
        Frmmain.Button2.Text = "关于作者"
        Frmmain.Button3.Text = "检查更新"
        Frmmain.Button4.Text = "下载语言包"
        Frmmain.Button5.Text = "下载声音"
        Frmmain.GroupBox1.Text = "登陆方式"
        Frmmain.GroupBox1.Text = "登陆方式"
        Frmmain.RadioButton1.Text = "正版"
        Frmmain.RadioButton2.Text = "minelogin(ML)"
        Frmmain.RadioButton3.Text = "无"
        Frmmain.RadioButton4.Text = "skinme(SM)"
        Frmmain.Label8.Text = "密码："
        Frmmain.Button6.Text = "更新MC"
        Frmmain.Button7.Text = "导入旧版MC"
        Frmmain.Button8.Text = "查看帮助"
        ' Menu items are addressed by position, so ContextMenuStrip1 must hold at least five items
        ' in this order; a missing item raises an out-of-range error, and reordering them would
        ' put captions on the wrong commands.
        Frmmain.ContextMenuStrip1.Items.Item(0).Text = "用资源管理器打开"
        Frmmain.ContextMenuStrip1.Items.Item(1).Text = "重命名"
        Frmmain.ContextMenuStrip1.Items.Item(2).Text = "刷新列表"
        Frmmain.ContextMenuStrip1.Items.Item(3).Text = "删除游戏"
        Frmmain.ContextMenuStrip1.Items.Item(4).Text = "强制更新启动信息文件"
        ' The secondary forms get only their buttons relabelled; any other text on them stays as
        ' designed.
        FrmImport.Button1.Text = "导入"
        FrmImport.Button2.Text = "取消"
        FrmDownload.Button1.Text = "停止下载"
        FrmDownload.Button2.Text = "隐藏窗口"
        FrmDownCenter.Button1.Text = "刷新列表"
        FrmDownCenter.Button2.Text = "下载"
        FrmDownCenter.Button3.Text = "返回"
    End Sub

    ''' <summary>
    ''' Produces traditional Chinese by converting the current simplified text rather than holding
    ''' its own table, so it gives correct output only after zh_CN has run.
    ''' </summary>
    Public Sub zh_TW()
        ' The third argument is the Windows locale ID of the source text; 2052 (0x0804) is zh-CN,
        ' telling StrConv the input is simplified Chinese to map to traditional characters.
        lang1 = StrConv(lang1, VbStrConv.TraditionalChinese, 2052)
        lang2 = StrConv(lang2, VbStrConv.TraditionalChinese, 2052)
        lang3 = StrConv(lang3, VbStrConv.TraditionalChinese, 2052)
        lang4 = StrConv(lang4, VbStrConv.TraditionalChinese, 2052)
        lang5 = StrConv(lang5, VbStrConv.TraditionalChinese, 2052)
        lang6 = StrConv(lang6, VbStrConv.TraditionalChinese, 2052)
        lang7 = StrConv(lang7, VbStrConv.TraditionalChinese, 2052)
        lang8 = StrConv(lang8, VbStrConv.TraditionalChinese, 2052)
        lang9 = StrConv(lang9, VbStrConv.TraditionalChinese, 2052)
        lang10 = StrConv(lang10, VbStrConv.TraditionalChinese, 2052)
        lang11 = StrConv(lang11, VbStrConv.TraditionalChinese, 2052)
        lang12 = StrConv(lang12, VbStrConv.TraditionalChinese, 2052)
        lang13 = StrConv(lang13, VbStrConv.TraditionalChinese, 2052)
        lang14 = StrConv(lang14, VbStrConv.TraditionalChinese, 2052)
        lang15 = StrConv(lang15, VbStrConv.TraditionalChinese, 2052)
        lang16 = StrConv(lang16, VbStrConv.TraditionalChinese, 2052)
        lang17 = StrConv(lang17, VbStrConv.TraditionalChinese, 2052)
        lang18 = StrConv(lang18, VbStrConv.TraditionalChinese, 2052)
        lang19 = StrConv(lang19, VbStrConv.TraditionalChinese, 2052)
        lang20 = StrConv(lang20, VbStrConv.TraditionalChinese, 2052)
        lang21 = StrConv(lang21, VbStrConv.TraditionalChinese, 2052)
        lang22 = StrConv(lang22, VbStrConv.TraditionalChinese, 2052)
        lang23 = StrConv(lang23, VbStrConv.TraditionalChinese, 2052)
        lang24 = StrConv(lang24, VbStrConv.TraditionalChinese, 2052)
        lang25 = StrConv(lang25, VbStrConv.TraditionalChinese, 2052)
        lang26 = StrConv(lang26, VbStrConv.TraditionalChinese, 2052)
        lang27 = StrConv(lang27, VbStrConv.TraditionalChinese, 2052)
        lang28 = StrConv(lang28, VbStrConv.TraditionalChinese, 2052)
        lang29 = StrConv(lang29, VbStrConv.TraditionalChinese, 2052)
        lang30 = StrConv(lang30, VbStrConv.TraditionalChinese, 2052)
        lang31 = StrConv(lang31, VbStrConv.TraditionalChinese, 2052)
        lang32 = StrConv(lang32, VbStrConv.TraditionalChinese, 2052)
        lang33 = StrConv(lang33, VbStrConv.TraditionalChinese, 2052)
        lang34 = StrConv(lang34, VbStrConv.TraditionalChinese, 2052)
        lang35 = StrConv(lang35, VbStrConv.TraditionalChinese, 2052)
        lang36 = StrConv(lang36, VbStrConv.TraditionalChinese, 2052)
        lang37 = StrConv(lang37, VbStrConv.TraditionalChinese, 2052)
        lang38 = StrConv(lang38, VbStrConv.TraditionalChinese, 2052)
        lang39 = StrConv(lang39, VbStrConv.TraditionalChinese, 2052)
        lang40 = StrConv(lang40, VbStrConv.TraditionalChinese, 2052)
        lang41 = StrConv(lang41, VbStrConv.TraditionalChinese, 2052)
        lang42 = StrConv(lang42, VbStrConv.TraditionalChinese, 2052)
        lang43 = StrConv(lang43, VbStrConv.TraditionalChinese, 2052)
        lang44 = StrConv(lang44, VbStrConv.TraditionalChinese, 2052)
        lang45 = StrConv(lang45, VbStrConv.TraditionalChinese, 2052)
        lang46 = StrConv(lang46, VbStrConv.TraditionalChinese, 2052)
        lang47 = StrConv(lang47, VbStrConv.TraditionalChinese, 2052)
        lang48 = StrConv(lang48, VbStrConv.TraditionalChinese, 2052)
        lang49 = StrConv(lang49, VbStrConv.TraditionalChinese, 2052)
        lang50 = StrConv(lang50, VbStrConv.TraditionalChinese, 2052)
        lang51 = StrConv(lang51, VbStrConv.TraditionalChinese, 2052)
        lang52 = StrConv(lang52, VbStrConv.TraditionalChinese, 2052)
        lang53 = StrConv(lang53, VbStrConv.TraditionalChinese, 2052)
        lang54 = StrConv(lang54, VbStrConv.TraditionalChinese, 2052)
        lang55 = StrConv(lang55, VbStrConv.TraditionalChinese, 2052)
        lang56 = StrConv(lang56, VbStrConv.TraditionalChinese, 2052)
        lang57 = StrConv(lang57, VbStrConv.TraditionalChinese, 2052)
        lang58 = StrConv(lang58, VbStrConv.TraditionalChinese, 2052)
        lang59 = StrConv(lang59, VbStrConv.TraditionalChinese, 2052)
        lang60 = StrConv(lang60, VbStrConv.TraditionalChinese, 2052)
        lang61 = StrConv(lang61, VbStrConv.TraditionalChinese, 2052)
        lang62 = StrConv(lang62, VbStrConv.TraditionalChinese, 2052)
        lang63 = StrConv(lang63, VbStrConv.TraditionalChinese, 2052)
        lang64 = StrConv(lang64, VbStrConv.TraditionalChinese, 2052)
        lang65 = StrConv(lang65, VbStrConv.TraditionalChinese, 2052)
        lang66 = StrConv(lang66, VbStrConv.TraditionalChinese, 2052)
        lang67 = StrConv(lang67, VbStrConv.TraditionalChinese, 2052)
        lang68 = StrConv(lang68, VbStrConv.TraditionalChinese, 2052)
        lang69 = StrConv(lang69, VbStrConv.TraditionalChinese, 2052)
        lang70 = StrConv(lang70, VbStrConv.TraditionalChinese, 2052)
        lang71 = StrConv(lang71, VbStrConv.TraditionalChinese, 2052)
        lang72 = StrConv(lang72, VbStrConv.TraditionalChinese, 2052)
        lang73 = StrConv(lang73, VbStrConv.TraditionalChinese, 2052)
        lang74 = StrConv(lang74, VbStrConv.TraditionalChinese, 2052)
        lang75 = StrConv(lang75, VbStrConv.TraditionalChinese, 2052)
        lang76 = StrConv(lang76, VbStrConv.TraditionalChinese, 2052)
        lang77 = StrConv(lang77, VbStrConv.TraditionalChinese, 2052)
        lang78 = StrConv(lang78, VbStrConv.TraditionalChinese, 2052)
        lang79 = StrConv(lang79, VbStrConv.TraditionalChinese, 2052)
        lang80 = StrConv(lang80, VbStrConv.TraditionalChinese, 2052)
        lang81 = StrConv(lang81, VbStrConv.TraditionalChinese, 2052)
        lang82 = StrConv(lang82, VbStrConv.TraditionalChinese, 2052)
        lang83 = StrConv(lang83, VbStrConv.TraditionalChinese, 2052)
        lang84 = StrConv(lang84, VbStrConv.TraditionalChinese, 2052)
        lang85 = StrConv(lang85, VbStrConv.TraditionalChinese, 2052)
        lang86 = StrConv(lang86, VbStrConv.TraditionalChinese, 2052)
        lang87 = StrConv(lang87, VbStrConv.TraditionalChinese, 2052)
        lang88 = StrConv(lang88, VbStrConv.TraditionalChinese, 2052)
        lang89 = StrConv(lang89, VbStrConv.TraditionalChinese, 2052)
        lang90 = StrConv(lang90, VbStrConv.TraditionalChinese, 2052)
        lang91 = StrConv(lang91, VbStrConv.TraditionalChinese, 2052)
        lang92 = StrConv(lang92, VbStrConv.TraditionalChinese, 2052)
        lang93 = StrConv(lang93, VbStrConv.TraditionalChinese, 2052)
        lang94 = StrConv(lang94, VbStrConv.TraditionalChinese, 2052)
        lang95 = StrConv(lang95, VbStrConv.TraditionalChinese, 2052)
        lang96 = StrConv(lang96, VbStrConv.TraditionalChinese, 2052)
        lang97 = StrConv(lang97, VbStrConv.TraditionalChinese, 2052)
        lang98 = StrConv(lang98, VbStrConv.TraditionalChinese, 2052)
        lang99 = StrConv(lang99, VbStrConv.TraditionalChinese, 2052)
        lang100 = StrConv(lang100, VbStrConv.TraditionalChinese, 2052)
        ' Form.Controls lists only a form's direct children, so controls sitting inside a
        ' container such as a group box are not reached by this loop; their text stays simplified.
        For Each o As Control In Frmmain.Controls
            ' The Try keeps one control that rejects a text change from stopping conversion of the
            ' remaining controls; the error is discarded.
            Try
                o.Text = StrConv(o.Text, VbStrConv.TraditionalChinese, 2052)
            Catch ex As Exception

            End Try
        Next
        ' Menu items are not in the Controls collection, so they need their own loop; each item is
        ' typed as ToolStripMenuItem and, unlike the control loops, has no Try around it.
        For Each m As ToolStripMenuItem In Frmmain.ContextMenuStrip1.Items
            m.Text = StrConv(m.Text, VbStrConv.TraditionalChinese, 2052)
        Next
        ' Same per-control conversion as the main form, repeated for each form that zh_CN
        ' relabels, so traditional text covers the import, download and download-centre windows
        ' too.
        For Each o As Control In FrmImport.Controls
            Try
                o.Text = StrConv(o.Text, VbStrConv.TraditionalChinese, 2052)
            Catch ex As Exception

            End Try
        Next
        ' Download window: direct children only, with failures swallowed per control.
        For Each o As Control In FrmDownload.Controls
            Try
                o.Text = StrConv(o.Text, VbStrConv.TraditionalChinese, 2052)
            Catch ex As Exception

            End Try
        Next
        ' Download-centre window: same treatment, completing the set of forms zh_CN labels.
        For Each o As Control In FrmDownCenter.Controls
            Try
                o.Text = StrConv(o.Text, VbStrConv.TraditionalChinese, 2052)
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Overwrites only the fields and captions it lists. Since lang_init always runs zh_CN first,
    ''' anything omitted here keeps its simplified Chinese value, so new messages need an English
    ''' line added here to avoid appearing in Chinese.
    ''' </summary>
    Public Sub en()
        lang1 = "LanreTec "
        lang2 = "Your computer's installed RAM can't afford the basically need of Minecraft, UPDATE YOUR COMPUTER NOW! Or you can't run it!"
        lang3 = "No one but you can run such a number of programs at the same time! Close some of them and try to run it again! If it doesn’t work, reinstall your system now! XD"
        lang4 = "I tried my best, but I couldn't find a X64 Java in your system, I strongly recommend that you use a X64 JAVA if you are using a X64 system! Please reinstall Java7 or later X64 Java!"
        lang5 = "I tried my best, but I couldn't find a X86 Java in your system, If you want's Minecraft now, you needs a Java as a runtime! Please reinstall Java7 or later X86 Java! "
        lang6 = "I tried my best, but I couldn't find a X86 Java in your system! Please reinstall Java7 or later X86 Java!"
        lang7 = "I can’t distinguish the information of your system, so I don’t know whether you are using a X86 version or X64~"
        lang8 = "HARD ERROR"
        ' Doubled quotes are VB's escape for a literal quote, so the user sees the folder names
        ' inside quotation marks.
        lang9 = "I can’t find the folder"".minecraft\versions"", please let the image stay together with the folder "".minecraft"" and install at least one version of Minecraft! "
        lang10 = "You have lost some important library files，Click OK to download it."
        ' The escaped quotes render as [space] " : / \ in the message, listing the characters the
        ' name check rejects.
        lang11 = "It is forbidden to use ""[space] "" "" : / \"" or some other punctuations!"
        lang12 = "wonderful error, leading to the collapse of suspected memory failure"
        lang13 = "I guess your computer always get into Blue screen or get Error 0xc5!!!"
        lang14 = "Author"
        lang15 = "If you can’t visit it, try the backup!"
        lang16 = "MC version does not support 64bit components, so I can not start in X64 mode,try to download natives"
        lang17 = "looks like the memory setting is too much,change and retry it."
        lang18 = "About the author of brilliant"
        lang19 = "The MC version there is an error, can not be used"
        lang20 = "Old version MC"
        lang22 = "Download fail"
        lang23 = "Download complete"
        lang24 = "Download timeout"
        lang25 = "MineLogin has a network problem."
        lang26 = "MineLogin username or password illegal"
        lang27 = "An internal error occurred when using MineLogin"
        lang28 = "MineLogin user does not exist, please register"
        lang29 = "MineLogin need to verify"
        lang30 = "MineLogin password is incorrect, please use LanreTec re-initialize"
        lang31 = "Authentication success"
        lang32 = "Unknown code recommended updates LanreTec"
        lang33 = "Ongoing genuine login authentication"
        lang34 = "Login failed"
        lang35 = "Password can not be empty"
        lang36 = "Unable to connect server"
        lang37 = "Found new version，Do you want to update?"
        lang38 = "Do you want to create a shortcut for new exe on the desktop?"
        lang39 = "Please unzip after download to"
        lang40 = "Have task downloading，Program will hide and exit after download done"
        lang41 = "Failed to start, Natives looks like a problem, try to update, and delete all the dll files in the corresponding version of the natives."
        lang42 = "Select one or more old .minecraft folder"
        lang43 = "Download successful"
        lang44 = "download tasks Cancel"
        lang45 = "Downloading files list"
        lang46 = "preparing a list of files to download"
        lang47 = "Downloading:"
        lang48 = "Being canceled Task"
        lang49 = "Your computer is running MC really very very very reluctantly."
        lang50 = "Found more than one version of native，auto select first"
        lang51 = "This version has BUG，Please select another version!"
        lang52 = "Found  the new version of important update"
        lang53 = "Import complete"
        lang54 = "Input a new name"
        lang55 = "Couldn't delete MC version in .Minecraft\bin\, because it can not determine which files are associated with it, it is recommended to manually remove"
        lang56 = "Missing this version of json, stand-alone determine from the official to get the correct json file"
        lang57 = "Missing this version json, this version error"
        lang58 = "update successful"
        lang59 = "Do you want to Rename Folder"
        lang60 = "Error calling compression module comes with windows and can't use winrar, manually unzip the file!"
        lang61 = "I wonder how you start the program, or that your system version so I am very surprised, so I decided to end"
        lang62 = "win98 is already a antique .. I'm not sure if it can, there is this window will appear each time you start.."
        lang63 = "Unzipping..."
        ' Uses %1 for the file and %2 for the target folder, in the same order as the Chinese
        ' message, so substitution order must not change between languages.
        lang64 = "Please unzip file %1 to %2"
        lang65 = "This place is for future~"
        lang66 = "Download %1 fail"
        lang67 = "Downloading mainfile of game"
        lang68 = "Refresh list"
        lang69 = "Deleting Unwanted Files"
        ' %1 placeholder, matching the Chinese counterpart of this question.
        lang70 = "find a version of the main game of the file %1, whether to re-download?"
        lang71 = "Incompatible startup information:%1, please try to update the program or contact the author."

        Frmmain.Label1.Text = "MC version of found"
        Frmmain.Label3.Text = "Memory Total Size"
        Frmmain.Label4.Text = "Remaining memory size"
        Frmmain.Label7.Text = "Recommended the MC memory (MB)"
        Frmmain.CheckBox2.Text = "X64 failed to start, select X86 mode here"
        Frmmain.Label2.Text = "Player Name"
        Frmmain.CheckBox1.Text = "Generate EXE files"
        Frmmain.Button1.Text = "Start game"
        Frmmain.Button2.Text = "About..."
        Frmmain.Button3.Text = "Updates..."
        ' In English the button is hidden instead of relabelled; nothing in this module sets it
        ' visible again, so the Chinese tables leave its visibility as the form defines it.
        Frmmain.Button4.Visible = False
        Frmmain.Button5.Text = "Down Sound"
        ' Unlike zh_CN this sets the group caption once and leaves RadioButton4 with the text
        ' zh_CN gave it.
        Frmmain.GroupBox1.Text = "Login Mode"
        Frmmain.RadioButton1.Text = "Genuine"
        Frmmain.RadioButton2.Text = "minelogin(ML)"
        Frmmain.RadioButton3.Text = "None"
        Frmmain.Label8.Text = "Password:"
        Frmmain.Button6.Text = "Update MC"
        Frmmain.Button7.Text = "Import old mc"
        Frmmain.Button8.Text = "Help..."
        ' Same positional rule as the Chinese table: at least five items, each index tied to one
        ' command.
        Frmmain.ContextMenuStrip1.Items.Item(0).Text = "Open for windows explorer"
        Frmmain.ContextMenuStrip1.Items.Item(1).Text = "Rename"
        Frmmain.ContextMenuStrip1.Items.Item(2).Text = "Refresh List"
        Frmmain.ContextMenuStrip1.Items.Item(3).Text = "Del game"
        Frmmain.ContextMenuStrip1.Items.Item(4).Text = "Force update json"
        ' Secondary form buttons get English captions; the rest of their text keeps the zh_CN
        ' baseline or designer values.
        FrmImport.Button1.Text = "Import"
        FrmImport.Button2.Text = "Cancel"
        FrmDownload.Button1.Text = "Stop Download"
        FrmDownload.Button2.Text = "Hide window"
        ' "F5" labels the refresh button by its keyboard convention in English, where the Chinese
        ' caption spells the action out.
        FrmDownCenter.Button1.Text = "F5"
        FrmDownCenter.Button2.Text = "Download"
        FrmDownCenter.Button3.Text = "Back"
    End Sub

End Module
End Namespace
