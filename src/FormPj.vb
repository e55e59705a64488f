' Lets the user reclassify one word entry across seven category axes, each shown in its own label,
' and save the result. On load, the entry's stored values are read from a database table into the
' labels. Clicking a label fills TreeView1 with that axis's root items and records the axis in
' clickXm. Selecting tree nodes then adds deeper levels through fill_treeleaf2, and selecting a
' node with no children writes its path into the label that clickXm names. A label must therefore
' be clicked before the tree is used. Button1 appends the word fields and all seven label values
' as one line to a per-user text file, and Button2 only checks that this file has content.
Imports System.io

Public Class FormPj
    ''' <summary>
    ''' Names the axis whose tree is loaded. Each label click sets it after rebuilding the roots,
    ''' and TreeView1_AfterSelect reads it twice: first to choose the child lists for the selected
    ''' node, then to choose which label a leaf selection writes to.
    ''' </summary>
    Dim clickXm As String

    ''' <summary>
    ''' Gives all seven category labels the same Aqua fore colour.
    ''' </summary>
    Private Sub foreColorSet()
        Label3.ForeColor = Color.Aqua
        Label4.ForeColor = Color.Aqua
        Label5.ForeColor = Color.Aqua
        Label6.ForeColor = Color.Aqua
        Label7.ForeColor = Color.Aqua
        Label8.ForeColor = Color.Aqua
        Label9.ForeColor = Color.Aqua
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with the part-of-speech roots. This is the only axis that goes four levels
    ''' deep under some roots, and its leaf selections also rewrite Label4.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        ' Labels are filled with a three-character prefix such as "词性:", so a filled label has
        ' length 3 or more and passes this test. A blank or shorter text leaves the current tree
        ' and clickXm unchanged.
        If Len(sender.text) > 2 Then
            TreeView1.SelectedNode = Nothing
            TreeView1.Nodes.Clear()

            Dim lb() As String
            lb = {"名词", "动词", "形容", "其它", "句子"}

            Dim m As Integer
            For m = 0 To lb.Length - 1
                Dim n As New TreeNode
                ' The root index 0 to 4 is stored as the Tag. Child nodes added later get Tags
                ' counted from 1 by fill_treeleaf2.
                n.Tag = m
                n.Text = lb(m)
                TreeView1.Nodes.Add(n)
            Next
            TreeView1.SelectedNode = Nothing
            ' Set only after the roots exist, so AfterSelect applies the part-of-speech rules to
            ' them.
            clickXm = "词性"

        End If

    End Sub

    ''' <summary>
    ''' Loads the six structure roots. In AfterSelect only the first level of this axis has
    ''' children, and "补充" has no entry there. Selecting it is therefore already a leaf, giving
    ''' "结构:补充".
    ''' </summary>
    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
        If Len(sender.text) > 2 Then
            TreeView1.SelectedNode = Nothing
            TreeView1.Nodes.Clear()
            Dim lb = "主谓,并列,偏正,动宾,补充,其它"
            ' Splitting the comma list gives one root per item. A new item can be added by editing
            ' the string alone.
            Dim ar1() As String = lb.Split(",")
            Dim ar2 As String
            For Each ar2 In ar1
                TreeView1.Nodes.Add(ar2)
            Next
            clickXm = "结构"
        End If
    End Sub

    ''' <summary>
    ''' Loads the eleven subject roots. Every root has its own expansion rules in AfterSelect, up to
    ''' three levels below the root.
    ''' </summary>
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        If Len(sender.text) > 2 Then
            TreeView1.SelectedNode = Nothing
            TreeView1.Nodes.Clear()
            Dim lb() As String
            lb = {"外观", "语言", "能力", "素质", "人生", "情谊", "国政", "文教", "事业", "时空", "事物"}
            Dim ar As String
            For Each ar In lb
                TreeView1.Nodes.Add(ar)
            Next
            clickXm = "分类"
        End If
    End Sub

    ''' <summary>
    ''' Frequency roots have no expansion case in AfterSelect, so lbft stays Nothing and the node
    ''' has no children. Any root selection is a leaf: selecting "常用－阳性" sets Label6 to "频度:常用－阳性".
    ''' </summary>
    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click
        If Len(sender.text) > 2 Then
            TreeView1.SelectedNode = Nothing
            TreeView1.Nodes.Clear()
            Dim lb() As String
            lb = {"常用－阳性", "常用－中性", "常用－阴性", "少用－阳性", "少用－中性", "少用－阴性"}
            Dim ar As String
            For Each ar In lb
                TreeView1.Nodes.Add(ar)
            Next
            clickXm = "频度"
        End If
    End Sub

    ''' <summary>
    ''' Like the frequency axis, these roots never get children. Selecting one writes it straight
    ''' into Label7.
    ''' </summary>
    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click
        If Len(sender.text) > 2 Then
            TreeView1.SelectedNode = Nothing
            TreeView1.Nodes.Clear()
            Dim lb() As String
            lb = {"单字", "词语", "成语", "诗词", "名言", "俗语", "原理", "事件"}
            Dim ar As String
            For Each ar In lb
                TreeView1.Nodes.Add(ar)
            Next
            clickXm = "词类"
        End If

    End Sub

    ''' <summary>
    ''' Loads the four opposite-pair roots. AfterSelect expands these up to three levels, and the
    ''' leaves are mostly pairs written as "A-B".
    ''' </summary>
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click
        If Len(sender.text) > 2 Then
            TreeView1.SelectedNode = Nothing
            TreeView1.Nodes.Clear()
            Dim lb() As String
            lb = {"行为", "品性", "性状", "时空"}
            Dim ar As String
            For Each ar In lb
                TreeView1.Nodes.Add(ar)
            Next
            clickXm = "正反"
        End If
    End Sub

    ''' <summary>
    ''' Grade roots are leaves as soon as they are selected, and they are written into Label9.
    ''' </summary>
    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click
        If Len(sender.text) > 2 Then
            TreeView1.SelectedNode = Nothing
            TreeView1.Nodes.Clear()
            Dim lb() As String
            lb = {"最好", "较好", "中等", "较差", "最差"}
            Dim ar As String
            For Each ar In lb
                TreeView1.Nodes.Add(ar)
            Next
            clickXm = "等次"
        End If

    End Sub

    ''' <summary>
    ''' Appends one record for the current entry to the user's evaluation file. It uses the same
    ''' path that Button2 checks.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pjFile As String
        ' The file name contains jqm, so each value of jqm gets its own file under the data
        ' folder.
        pjFile = dirpath & "data\" & "yhpj-" & jqm & ".txt"
        Try
            ' True opens the file for appending, so each click adds one line and never overwrites
            ' earlier ones. Encoding.Default writes with the system's ANSI code page, so readers
            ' of the file must use the same encoding for the Chinese text.
            Dim sw As New StreamWriter(pjFile, True, System.Text.Encoding.Default)
            Dim pjStr As String = Nothing

            Dim cyStr As String = Word.cy
            ' The meaning comes from a multi-line text and has to fit in one line, so line breaks
            ' are removed before joining.
            cyStr = cyStr.Replace(vbCr, "").Replace(vbLf, "")

            ' The first three fields come from Word, each followed by "+". Because "+" separates
            ' fields, a "+" inside any value would split that field when the line is read back.
            pjStr = pjStr & Word.py & "+" & Word.cm & "+" & cyStr & "+"

            ' Mid(text, 4) drops the three-character prefix. For example, "词性:名词人物" yields "名词人物".
            ' Label8 may carry either "正反:" or "正反：", and both are three characters, so the same
            ' cut works for it.
            pjStr = pjStr & Mid(Label3.Text, 4) & "+" & Mid(Label4.Text, 4) & "+" & Mid(Label5.Text, 4) & "+"
            pjStr = pjStr & Mid(Label6.Text, 4) & "+" & Mid(Label8.Text, 4) & "+" & Mid(Label9.Text, 4) & "+" & Mid(Label7.Text, 4)
            ' WriteLine ends the record with a newline, so each save is exactly one line in the
            ' file.
            sw.WriteLine(pjStr)
            sw.Close()

        Catch ex As Exception
            ' Any failure while opening or writing the file, including a bad path, reaches this
            ' branch. It calls PlaySx with a different argument than the success path and returns.
            PlaySx("失败")
            Exit Sub
        End Try
        ' Reached only after the line was written.
        PlaySx("嘎")
    End Sub

    ''' <summary>
    ''' Works in two phases. The first phase finds the child list for the selected node from
    ''' clickXm, the path segments and the node's Level, and adds it through fill_treeleaf2. The
    ''' second phase runs when no list was found and the node has no children. It treats the node as
    ''' the final choice and writes its path into the matching label.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' FullPath joins node texts with the tree's path separator, "\" by default. Index k is
        ' then the text of the ancestor at level k. For "名词\人物\达人", tvpath(1) is "人物".
        Dim tvpath() As String = TreeView1.SelectedNode.FullPath.Split("\")
        ' In VB a string that is Nothing or "" compares equal to Nothing. Every "lbft <> Nothing"
        ' test here therefore means a non-empty list was chosen.
        Dim lbft As String = Nothing    '字符串，供fill_treeleaf2用
        ' Branches that call fill_treeleaf2 directly with an array leave lbft as Nothing. The leaf
        ' test later still sees the children those calls added, so such nodes are not taken as
        ' leaves.
        Select Case clickXm
            Case "词性"
                Select Case tvpath(0)
                    Case Is = "名词"
                        ' At level 0 the root always gets its subtypes. At deeper levels only the
                        ' level-1 nodes listed below get a third level. A level-2 selection finds
                        ' no list here and becomes a leaf.
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"人物", "动物", "植物", "器物", "景物", "时间", "空间", "人性", "人生", "人文", "情感", "事物", "社会"}
                            fill_treeleaf2(lb, 1)
                        Else
                            ' Each case checks Level = 1 again because tvpath(1) also exists for
                            ' level-2 nodes. Without the check, selecting "名词\人物\达人" would try to
                            ' add the 人物 list under 达人.
                            Select Case tvpath(1)
                                Case Is = "人物"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"达人", "凡人", "小人", "坏人", "仇敌", "亲友", "鬼神", "官职", "器官", "形貌"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "动物"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"飞禽", "走兽", "爬虫", "器官"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "植物"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"花叶", "草木", "器官"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "器物"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"建筑", "家居", "器具", "钱财", "服饰", "饮食", "军品", "杂货"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "景物"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"星辰", "天地", "山水", "景观", "气象", "物质"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "时间"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"时量", "时期", "时刻", "次序"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "空间"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"地区", "地点", "处所", "方位", "线路", "界域"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "人性"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"性格", "能力", "品德", "意志", "思想", "声望"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "人生"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"言论", "计策", "职业", "生活", "交际", "成败", "规则", "行为"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "人文"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"文本", "作品", "文法", "音乐", "戏曲", "书画", "科教", "体育", "真理"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "情感"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"友情", "恋情", "关情", "欢情", "悲情", "情欲", "情态"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "事物"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"情势", "组成", "信息", "事件", "发展", "因果", "变化", "声色"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "社会"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"机构", "政务", "法制", "经贸", "军事", "世态", "生产", "医务"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                            End Select
                        End If
                    ' Verbs have one subtype level, and only "动作" has a further level. Any other
                    ' verb subtype is a leaf at level 1.
                    Case Is = "动词"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"动作", "行为", "存在", "变化", "心理", "意愿", "趋向", "判断", "使令"}
                            fill_treeleaf2(lb, 1)
                        Else
                            If tvpath(1) = "动作" Then
                                If TreeView1.SelectedNode.Level = 1 Then
                                    Dim lb() As String = {"四肢", "五官", "躯体", "内脏", "大脑"}
                                    fill_treeleaf2(lb, 1)
                                End If
                            End If
                        End If
                    ' Of the four adjective subtypes, only three have a further list. Selecting
                    ' "形容\量值" finds no case, so it is a leaf at level 1.
                    Case Is = "形容"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"形状", "性质", "状态", "量值"}
                            fill_treeleaf2(lb, 1)
                        Else
                            Select Case tvpath(1)
                                Case Is = "形状"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"人物", "动物", "植物", "物体", "事物", "意识"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "性质"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"好的", "坏的"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                                Case Is = "状态"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"表现", "本质", "性状", "差别"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                            End Select
                        End If
                    ' Other word classes go one level deep. Selecting "其它\数词" is a leaf, and the
                    ' second phase turns it into "结构:数词".
                    Case Is = "其它"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"数词", "量词", "代词", "叹词", "连词"}
                            fill_treeleaf2(lb, 1)
                        End If
                    ' Sentence themes go one level deep, except "风光", which has a second level.
                    Case Is = "句子"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"风光", "意志", "事业", "哲理", "情感", "战争", "时光", "生活", "爱心", "励志"}
                            fill_treeleaf2(lb, 1)
                        Else
                            Select Case tvpath(1)
                                Case Is = "风光"
                                    If TreeView1.SelectedNode.Level = 1 Then
                                        Dim lb() As String = {"山水", "日月", "气象", "花草"}
                                        fill_treeleaf2(lb, 1)
                                    End If
                            End Select
                        End If
                End Select
            ' Structures expand only at the root. Each level-1 pattern, such as "主谓\名动", is a leaf
            ' that gives "结构:主谓名动".
            Case "结构"
                If TreeView1.SelectedNode.Level = 0 Then
                    Select Case tvpath(0)
                        Case Is = "主谓"
                            lbft = "名动,名形,代动,代形,名名"
                        Case Is = "并列"
                            lbft = "ABCD,AABB,动名动名,名动名动,名形名形,形名形名,形动形动"
                        Case Is = "偏正"
                            lbft = "定名,状动"
                        Case Is = "动宾"
                            lbft = "动代,动名"
                        Case Is = "其它"
                            lbft = "附加,连贯,对称,兼语,紧缩,连动,连接,象声,复杂"
                        ' Roots without their own list, such as "补充", get Nothing here. They are
                        ' skipped by the test below and handled as leaves.
                        Case Else
                            lbft = Nothing
                    End Select
                    If lbft <> Nothing Then
                        Dim lb() As String = lbft.Split(",")
                        fill_treeleaf2(lb, 1)
                    End If
                End If
            ' Subject roots differ in depth. Some stop at level 1, others add a polarity level
            ' (阳性/中性/阴性) and then a list chosen by the level-1 and level-2 texts together.
            Case "分类"
                Select Case tvpath(0)
                    Case Is = "外观"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"形貌", "姿态", "行为", "心思", "物态"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            Select Case tvpath(1)
                                Case Is = "行为"
                                    lbft = "规矩,迅速,徐缓,艰难,拘束"
                                Case Is = "物态"
                                    lbft = "明暗,形状,混杂,状态,运动,气势,规模,深度,速度"
                                ' "形貌", "姿态" and "心思" all fall through here and get the three
                                ' polarity children. The list for level 3 then depends on both the
                                ' polarity and which of the three was chosen.
                                Case Else
                                    lbft = "阳性,中性,阴性"
                            End Select
                            Dim lb() As String = lbft.Split(",")
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 2 Then
                            Select Case tvpath(2)
                                Case Is = "阳性"
                                    If tvpath(1) = "形貌" Then
                                        lbft = "美丽,英俊,健壮,慈善,年轻,华贵"
                                    ElseIf tvpath(1) = "姿态" Then
                                        lbft = "威武,恭敬,严肃,镇静,和善,娇艳,欢笑"
                                    ElseIf tvpath(1) = "心思" Then
                                        lbft = "开朗,会心,同心"
                                    End If
                                Case Is = "中性"
                                    If tvpath(1) = "形貌" Then
                                        lbft = "体貌,衣着,举止"
                                    ElseIf tvpath(1) = "姿态" Then
                                        lbft = "羞愧,反复,屈辱,哭泣,犹豫,厌恶,模棱"
                                    ElseIf tvpath(1) = "心思" Then
                                        lbft = "思虑,思量,同情,忆念,乡思,迷糊"
                                    End If
                                Case Is = "阴性"
                                    If tvpath(1) = "形貌" Then
                                        lbft = "丑陋,胖瘦,虚弱,凶恶,苍老,猥琐"
                                    ElseIf tvpath(1) = "姿态" Then
                                        lbft = "猥琐,恶怒,惊慌,骄横,轻佻,冷淡,附势,虚伪"
                                    ElseIf tvpath(1) = "心思" Then
                                        lbft = "戒心,悔心,异心,疑心,祸心,幻想,悲愁"
                                    End If
                                Case Is = "行为"
                                    lbft = "规矩,迅速,徐缓,艰难,拘束"
                                Case Else
                                    lbft = Nothing
                            End Select
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        End If
                    ' Language goes straight to polarity at level 1, and each polarity has one
                    ' level of final items.
                    Case Is = "语言"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"阳性", "中性", "阴性"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            If tvpath(1) = "阳性" Then
                                lbft = "畅言,要言,忠言,公论,赞颂,劝诫,信誓"
                            ElseIf tvpath(1) = "中性" Then
                                lbft = "评论,争论,笑语,密语,呼吁,妙语,甜言,絮聒"
                            ElseIf tvpath(1) = "阴性" Then
                                lbft = "责骂,浮夸,嘲讽,谣传,荒谬,含糊,雷同,枯燥,奉承"
                            Else
                                lbft = Nothing
                            End If
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        End If
                    ' Of the four ability subtypes, only "才干" has a polarity level below it. The
                    ' others list their final items directly at level 2.
                    Case Is = "能力"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"气力", "才干", "见识", "声名"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            Select Case tvpath(1)
                                Case Is = "气力"
                                    lbft = "强壮,众盛,单薄,衰微"
                                Case Is = "才干"
                                    lbft = "阳性,中性,阴性"
                                Case Is = "见识"
                                    lbft = "明见,预见,成见,偏见,浅见,无见"
                                Case Is = "声名"
                                    lbft = "求名,成名,美名,盛名,丑名,虚名,无名"
                                Case Else
                                    lbft = Nothing
                            End Select
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        ElseIf TreeView1.SelectedNode.Level = 2 Then
                            ' Only paths through "才干" expand at level 2. A selection like
                            ' "能力\见识\明见" skips this block and becomes a leaf.
                            If tvpath(1) = "才干" Then
                                If tvpath(2) = "阳性" Then
                                    lbft = "奇才,辩才,多才,多智,艺高,得用"
                                ElseIf tvpath(2) = "中性" Then
                                    lbft = "强弱,不遇,蛰居,优缺"
                                ElseIf tvpath(2) = "阴性" Then
                                    lbft = "才尽,庸才,愚昧,健忘,自扰"
                                Else
                                    lbft = Nothing
                                End If
                                If lbft <> Nothing Then
                                    Dim lb() As String = lbft.Split(",")
                                    fill_treeleaf2(lb, 1)
                                End If
                            End If
                        End If
                    ' Every quality subtype gets the same three polarity children at level 1. The
                    ' level-3 list is then chosen by the polarity and the subtype together.
                    Case Is = "素质"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"性格", "品德", "意志"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                                Dim lb() As String = {"阳性", "中性", "阴性"}
                                fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 2 Then
                            ' A polarity of "阳性", "中性" or "阴性" paired with a subtype other than
                            ' the three listed leaves lbft unassigned, which is Nothing here, so
                            ' no children are added.
                            If tvpath(2) = "阳性" Then
                                If tvpath(1) = "性格" Then
                                    lbft = "深沉,勇敢,刚直,勤奋"
                                ElseIf tvpath(1) = "品德" Then
                                    lbft = "端正,高尚,纯洁,豁达,淳朴,容忍,谦虚,谨慎,忠诚,侠义,慈善"
                                ElseIf tvpath(1) = "意志" Then
                                    lbft = "报国,远大,豪壮,坚决,专一,振奋,英勇"
                                End If
                            ElseIf tvpath(2) = "中性" Then
                                If tvpath(1) = "性格" Then
                                    lbft = "本性,淡泊,倔强,孤僻,疲顽,好酒,急躁"
                                ElseIf tvpath(1) = "品德" Then
                                    lbft = "自弃,自持,自全,折中,微瑕,诡秘"
                                ElseIf tvpath(1) = "意志" Then
                                    lbft = "功业,报恩,报仇"
                                End If
                            ElseIf tvpath(2) = "阴性" Then
                                If tvpath(1) = "性格" Then
                                    lbft = "柔弱,圆滑,放浪,高傲,残忍,吝啬,懒慢,嫉妒"
                                ElseIf tvpath(1) = "品德" Then
                                    lbft = "贪婪,无耻,背信,弃义,合污,枉法,助恶,掠美,偷盗,淫乱"
                                ElseIf tvpath(1) = "意志" Then
                                    lbft = "不专,颓弱,微小"
                                End If
                            Else
                                    lbft = Nothing
                            End If
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        End If
                    ' Life topics go two levels deep. Each subtype maps to one fixed list of final
                    ' items.
                    Case Is = "人生"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"生命", "生活", "应酬", "境遇"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            Select Case tvpath(1)
                                Case Is = "生命"
                                    lbft = "初生,幼小,青年,壮年,老年,疾病,临终,死亡,杀害,死后,寄概"
                                Case Is = "生活"
                                    lbft = "服饰,行旅,饮食,起居,闲适,俭朴,孤寂,豪奢,贫富,辛苦"
                                Case Is = "应酬"
                                    lbft = "宾主,欢迎,冷遇,馈赠,请托,祝贺,吊唁,宴会"
                                Case Is = "境遇"
                                    lbft = "否泰,幸运,厄运,灾祸,窘境,险境,恶化,落网,绝境,好转,命运"
                                Case Else
                                    lbft = Nothing
                            End Select
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        End If
                    ' Same two-level shape as life topics. Each relationship subtype has one list
                    ' of final items.
                    Case Is = "情谊"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"亲属", "婚恋", "友谊", "情绪"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                                Select Case tvpath(1)
                                    Case Is = "亲属"
                                        lbft = "育婴,教养,慈爱,孝顺,贤良,不肖,友爱,不和,孤独"
                                    Case Is = "婚恋"
                                        lbft = "钟情,联姻,结婚,和好,反目,离异,戚属"
                                    Case Is = "友谊"
                                        lbft = "择交,新交,旧交,深交,浅交,绝交,别离,想望,讯息,相会,相仇,谅解"
                                    Case Is = "情绪"
                                        lbft = "感触,欢喜,悲痛,后悔,怨恨,恐惧,烦乱,忧愁,怜爱,自慰,幽情,纠结,怜悯"
                                    Case Else
                                        lbft = Nothing
                                End Select
                                If lbft <> Nothing Then
                                    Dim lb() As String = lbft.Split(",")
                                    fill_treeleaf2(lb, 1)
                                End If
                        End If
                    ' All three state topics share the polarity level. The final list is keyed by
                    ' the polarity and the topic, as in "国政\军事\阴性" → "战败,兵弱,战祸".
                    Case Is = "国政"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"国家", "政治", "军事"}
                            fill_treeleaf2(lb, 1)
                        Else
                            If TreeView1.SelectedNode.Level = 1 Then
                                Dim lb() As String = {"阳性", "中性", "阴性"}
                                fill_treeleaf2(lb, 1)
                            ElseIf TreeView1.SelectedNode.Level = 2 Then
                                If tvpath(2) = "阳性" Then
                                    If tvpath(1) = "国家" Then
                                        lbft = "统一,富强,太平"
                                    ElseIf tvpath(1) = "政治" Then
                                        lbft = "图治,爱民,礼贤,治罪"
                                    ElseIf tvpath(1) = "军事" Then
                                        lbft = "兵强,奋战,犒赏"
                                    End If
                                ElseIf tvpath(2) = "中性" Then
                                    If tvpath(1) = "国家" Then
                                        lbft = "疆域,人民,外交,朝代"
                                    ElseIf tvpath(1) = "政治" Then
                                        lbft = "用人,教化,执法"
                                    ElseIf tvpath(1) = "军事" Then
                                        lbft = "将士,战备,用兵,兵法,休战"
                                    End If
                                ElseIf tvpath(2) = "阴性" Then
                                    If tvpath(1) = "国家" Then
                                        lbft = "内乱,外侮,分裂,危亡,民瘼,民变"
                                    ElseIf tvpath(1) = "政治" Then
                                        lbft = "姑宽,严酷,冤枉,失治"
                                    ElseIf tvpath(1) = "军事" Then
                                        lbft = "战败,兵弱,战祸"
                                    End If
                                Else
                                    lbft = Nothing
                                End If
                                If lbft <> Nothing Then
                                    Dim lb() As String = lbft.Split(",")
                                    fill_treeleaf2(lb, 1)
                                End If
                            End If
                        End If
                    Case Is = "文教"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"教育", "文艺", "写作"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            Select Case tvpath(1)
                                ' Two subtypes share the polarity level, while "文艺" lists its art
                                ' forms directly. Those art forms are leaves at level 2.
                                Case Is = "教育", "写作"
                                    lbft = "阳性,中性,阴性"
                                Case Is = "文艺"
                                    lbft = "书画,歌舞,音乐,影像"
                                Case Else
                                    lbft = Nothing
                            End Select
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        ElseIf TreeView1.SelectedNode.Level = 2 Then
                            ' This check keeps a level-2 art form such as "文艺\书画" out of the
                            ' polarity lookup, so it remains a leaf.
                            If tvpath(1) <> "文艺" Then
                                If tvpath(2) = "阳性" Then
                                    If tvpath(1) = "教育" Then
                                        lbft = "劝学,博学,善学,尊师"
                                    ElseIf tvpath(1) = "写作" Then
                                        lbft = "善文,敏捷,新颖,严谨,精炼,博雅,隽永,明晰,生动,雄豪,优异,赏识"
                                    End If
                                ElseIf tvpath(2) = "中性" Then
                                    If tvpath(1) = "教育" Then
                                        lbft = "学生,求学,究理,授业"
                                    ElseIf tvpath(1) = "写作" Then
                                        lbft = "著述,修饰,出版,报酬"
                                    End If
                                ElseIf tvpath(2) = "阴性" Then
                                    If tvpath(1) = "教育" Then
                                        lbft = "失策,未达"
                                    ElseIf tvpath(1) = "写作" Then
                                        lbft = "粗劣,冗长,空洞"
                                    End If
                                Else
                                    lbft = Nothing
                                End If
                                If lbft <> Nothing Then
                                    Dim lb() As String = lbft.Split(",")
                                    fill_treeleaf2(lb, 1)
                                End If
                            End If

                        End If
                    Case Is = "事业"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"官职", "工作", "职业"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            Select Case tvpath(1)
                                ' As in the culture branch, two subtypes get polarity children and
                                ' "职业" gets a direct list of trades, which are leaves at level 2.
                                Case Is = "官职", "工作"
                                    lbft = "阳性,中性,阴性"
                                Case Is = "职业"
                                    lbft = "经商,务农,技艺,医务"
                                Case Else
                                    lbft = Nothing
                            End Select
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        ElseIf TreeView1.SelectedNode.Level = 2 Then
                            If tvpath(1) <> "职业" Then
                                If tvpath(2) = "阳性" Then
                                    If tvpath(1) = "官职" Then
                                        lbft = "升迁,勤政,无私,忠贞,清廉,功绩"
                                    ElseIf tvpath(1) = "工作" Then
                                        lbft = "紧要,补救,好办,可靠,机密,预防,借鉴,治本,扼要,革新,果断,实干,合作,利用"
                                    End If
                                ElseIf tvpath(2) = "中性" Then
                                    If tvpath(1) = "官职" Then
                                        lbft = "去职,登场,官多,微贱"
                                    ElseIf tvpath(1) = "工作" Then
                                        lbft = "成效,多头,合作,成败,轻缓,条件,准则,采择,计策,步骤,考核,时机"
                                    End If
                                ElseIf tvpath(2) = "阴性" Then
                                    If tvpath(1) = "官职" Then
                                        lbft = "钻营,擅权,仗势,勾结,贪贿,暴虐,剥削,溷食"
                                    ElseIf tvpath(1) = "工作" Then
                                        lbft = "扯皮,舍本,粗莽,拘泥,敷衍,误施,难办,徒劳,权宜"
                                    End If
                                Else
                                    lbft = Nothing
                                End If
                                If lbft <> Nothing Then
                                    Dim lb() As String = lbft.Split(",")
                                    fill_treeleaf2(lb, 1)
                                End If
                            End If
                        End If
                    ' Time and space topics go two levels deep, with one fixed list per subtype.
                    Case Is = "时空"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"自然", "人工", "时序", "气象", "环境"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            Select Case tvpath(1)
                                Case Is = "自然"
                                    lbft = "天地,星辰,日月,山水,幻境,景物,处所"
                                Case Is = "人工"
                                    lbft = "都市,乡镇,建筑,道路"
                                Case Is = "时序"
                                    lbft = "古今,岁月,春季,夏季,秋季,冬季,昼夜,时刻,时量"
                                Case Is = "气象"
                                    lbft = "预兆,风雨,云雾,雷电,冰雪"
                                Case Is = "环境"
                                    lbft = "邻居,繁盛,嘈杂,寂静,习俗,影响"
                                Case Else
                                    lbft = Nothing
                            End Select
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        End If
                    ' Eight subtypes each get a level-2 list. Only "人物" and "性状" use polarity
                    ' there, and only those two expand again at level 2.
                    Case Is = "事物"
                        If TreeView1.SelectedNode.Level = 0 Then
                            Dim lb() As String = {"生物", "人物", "财物", "事件", "社会", "精神", "关系", "性状"}
                            fill_treeleaf2(lb, 1)
                        ElseIf TreeView1.SelectedNode.Level = 1 Then
                            Select Case tvpath(1)
                                Case Is = "生物"
                                    lbft = "动物,植物,器官"
                                Case Is = "人物"
                                    lbft = "阳性,中性,阴性"
                                Case Is = "财物"
                                    lbft = "珠宝,书籍,什物,酒食,珍奇,浩繁,零碎,无用,毁弃,器物"
                                Case Is = "事件"
                                    lbft = "事例,发生,发展,变化,结果,时机"
                                Case Is = "社会"
                                    lbft = "机构,团体"
                                Case Is = "精神"
                                    lbft = "文档,法则"
                                Case Is = "关系"
                                    lbft = "关联,转化,因果,密级,变化,比较"
                                Case Is = "性状"
                                    lbft = "阳性,中性,阴性"
                                Case Else
                                    lbft = Nothing
                            End Select
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If
                        ElseIf TreeView1.SelectedNode.Level = 2 Then
                            ' Only polarity nodes under "人物" or "性状" get a final list. Every other
                            ' level-2 selection keeps lbft as Nothing and becomes a leaf.
                            If tvpath(1) = "人物" Then
                                If tvpath(2) = "阳性" Then
                                    lbft = "好人,伟人,能人,友人,亲人"
                                ElseIf tvpath(2) = "中性" Then
                                    lbft = "凡人,匠人,生人,老少,男女"
                                ElseIf tvpath(2) = "阴性" Then
                                    lbft = "小人,恶人,仇人,坏人,敌人"
                                End If
                            ElseIf tvpath(1) = "性状" Then
                                If tvpath(2) = "阳性" Then
                                    lbft = "奇幻,完美,珍贵,安全,长处,真实,稳定"
                                ElseIf tvpath(2) = "中性" Then
                                    lbft = "寻常,罕有,相称,差距"
                                ElseIf tvpath(2) = "阴性" Then
                                    lbft = "低劣,败坏,危险,缺陷,虚假,不稳"
                                End If
                            Else
                                lbft = Nothing
                            End If
                            If lbft <> Nothing Then
                                Dim lb() As String = lbft.Split(",")
                                fill_treeleaf2(lb, 1)
                            End If

                        End If
                End Select
            Case "正反"
                ' Root level: three of the four roots use the comma lists below, and a root not
                ' listed would stay childless.
                If TreeView1.SelectedNode.Level = 0 Then    '第一级
                    Select Case tvpath(0)
                        Case Is = "行为"
                            lbft = "个人,社会,方式"
                        Case Is = "品性"
                            lbft = "行为,品德,形貌,境况,性格,能力,身份"
                        Case Is = "性状"
                            lbft = "外观,人文,质量,数量,关系,运动,类别,演化"
                        Case Is = "时空"
                            lbft = "时令,气象,空间"
                        Case Else
                            lbft = Nothing
                    End Select
                    If lbft <> Nothing Then '不是最后一级
                        Dim lb() As String = lbft.Split(",")
                        fill_treeleaf2(lb, 1)
                    End If


                ElseIf TreeView1.SelectedNode.Level = 1 Then    '第二级
                    ' Level 1: the list is keyed by root and subtype together. Most lists hold
                    ' opposite pairs written "A-B", which become leaves at level 2. A few hold
                    ' group names that expand again at level 2.
                    Select Case tvpath(0)
                        Case Is = "行为"
                            Select Case tvpath(1)
                                Case Is = "个人"
                                    lbft = "工作,情感,生活,思维"
                                Case Is = "社会"
                                    lbft = "对已,对人,对事,对公"
                                Case Is = "方式"
                                    ' The pairs are split only on ",", so each "慎重-随便" stays one
                                    ' node text including its hyphen.
                                    lbft = "慎重-随便,郑重-轻率,直接-间接,回避-亲自," & _
                                            "率领-追随,宽容-严厉,同心-离心,团结-松散," & _
                                            "解决-搁置,斗争-妥协,合作-单干,固定-移动," & _
                                            "合法-非法,公开-隐秘,激烈-平和,有意-无意," & _
                                            "前进-后退,积极-消极,独立-依赖,热情-冷淡," & _
                                            "镇定-慌张,变通-固执"
                                    End Select
                                    '品性
                            Case Is = "品性"
                                Select Case tvpath(1)
                                    Case Is = "行为"
                                        lbft = "大方-羞涩,可怜-可恨,轻闲-劳累,自在-拘束," &
                                                "熟练-生疏,高傲-谦逊,光荣-可耻,规矩-放肆," &
                                                "活泼-死板,警惕-松懈,老实-狡猾,同心-异心," &
                                                "无私-自私,小心-粗心,周到-疏忽,主动-被动," &
                                                "自愿-强迫,认真-马虎,坚定-动摇"
                                    Case Is = "品德"
                                        lbft = "忠-奸,恩-仇,善-恶,荣耀-羞耻," &
                                                "高尚-卑鄙,诚实-虚伪,俭朴-奢侈,守信-失信"
                                    Case Is = "形貌"
                                        ' This list holds group names, not pairs. The level-2
                                        ' block below gives each of them its own pair list.
                                        lbft = "外貌,姿态"
                                    Case Is = "境况"
                                        lbft = "饱-饿,富-贫,安逸-艰苦,幸福-悲惨," &
                                                "幸运-倒霉,得意-失意,进取-颓废,富裕-贫穷"
                                    Case Is = "性格"
                                        lbft = "宽容-严厉,慈爱-凶恶,刚烈-柔弱,果断-犹豫," &
                                                "勤劳-懒惰,洒脱-拘谨,乖巧-淘气,温和-暴躁," &
                                                "大方-吝啬,啰嗦-爽快,寡言-多言,英勇-怯懦"
                                    Case Is = "能力"
                                        lbft = "强-弱,聪明-愚蠢,成熟-幼稚,杰出-平庸," &
                                                "灵巧-笨拙,敏捷-迟钝,强悍-懦弱,伟大-渺小," &
                                                "非凡-平凡,闻名-无名,能干-无能,专业-业余," &
                                                "渊博-贫乏"
                                    Case Is = "身份"
                                        lbft = "你-我,男-女,老-少,官-民,将-士,敌-友," &
                                                "主-客,君-臣,夫-妇,长辈-晚辈,前辈-后辈," &
                                                "亲人-仇人,王-寇,好人-坏人,名人-凡人"
                                End Select
                                    '性状
                            Case Is = "性状"
                                Select Case tvpath(1)
                                    Case Is = "外观"
                            lbft = "直-曲,正-偏,厚-薄,粗-细,高-低,正-反,香-臭,同-异," & _
                                            "软-硬,雌-雄,贵-贱,浓-淡,钝-锐,干-湿," & _
                                            "苦-甜,黑-白,亮-暗,新-旧,相似-相反," & _
                                            "逼真-失真,光滑-粗糙,紧凑-松散,清澈-浑浊," & _
                                            "纯净-混杂,干净-肮脏,清晰-迷糊"
                                Case Is = "人文"
                                lbft = "吉-凶,真-假,对-错,福-祸,难-易,理屈-理直," & _
                                                "先进-落后,安全-危险,精彩-糟糕,有趣-无聊," & _
                                                "繁华-萧条,繁荣-荒凉,富饶-贫瘠,豪华-简陋,有用-无用"
                                    Case Is = "质量"
                                    lbft = "优-劣,真-假,重要-次要,准确-误差,有益-无益," & _
                                                "本质-表面,相符-不符,独特-普通,严重-轻微," & _
                                                "均匀-悬殊,精巧-笨重,完美-瑕疵,坚固-脆弱," & _
                                                "优良-低劣,简略-详细,上等-下等"
                                    Case Is = "数量"
                                    lbft = "有-无,大-小,实-虚,空-满,轻-重,单-双,多-少," & _
                                                "丰收-歉收,丰富-贫乏,充足-不足,有限-无限," & _
                                                "具体-抽象"
                                    Case Is = "关系"
                                    lbft = "简-繁,聚-散,彼-此,统一-分裂,相对-绝对," & _
                                                "融化-冻结,开放-封闭,和睦-仇恨,亲近-疏远," & _
                                                "平衡-失衡,友好-敌对,相宜-不宜,有关-无关," & _
                                                "完整-残缺"
                                Case Is = "运动"
                                    lbft = "升-降,快-慢,出-入,出发-到达," & _
                                                "静止-运动,猛烈-微弱,寂静-嘈杂," & _
                                                "热闹-冷清,流畅-阻塞,平稳-波动"
                                    Case Is = "类别"
                                    ' These two groups also expand again in the level-2 block.
                                    lbft = "实物,抽象"
                                    Case Is = "演化"
                                        lbft = "生-死,分-合,出现-消失,繁荣-衰败," & _
                                                "进化-退化,开始-结束,顺利-波折,提高-降低," & _
                                                "壮大-衰微,进步-落后,增加-减少,好转-恶化," & _
                                                "剧变-渐变,冻结-融化,扩展-收缩,发展-停滞"
                                        End Select
                            Case Is = "时空"
                                Select Case tvpath(1)
                                    Case Is = "时令"
                                        lbft = "朝-暮,迟-早,古-今,春夏-秋冬," & _
                                                "及时-迟误,漫长-短暂,过去-将来,年轻-古老," & _
                                                "现实-理想,临时-永久"
                                    Case Is = "气象"
                                        lbft = "冷-热,风-云,雨-雪,水-火,雷电-天灾"
                                    Case Is = "空间"
                                        ' The three space groups get their own pair lists in the
                                        ' level-2 block.
                                        lbft = "方位,处所,特性"
                                    End Select
                            End Select
                        ' This single test covers whatever the nested selects above chose. If a
                        ' subtype matched no case, lbft is still Nothing and the node is treated
                        ' as a leaf.
                        If lbft <> Nothing Then
                            Dim lb() As String = lbft.Split(",")
                            fill_treeleaf2(lb, 1)
                        End If

                ElseIf TreeView1.SelectedNode.Level = 2 Then   '第三级
                    ' Level 2 expands only the group nodes named in the level-1 lists: 个人 and 社会
                    ' under 行为, 形貌 under 品性, 类别 under 性状, and 空间 under 时空. Any other level-2 node
                    ' is a leaf pair.
                    If tvpath(0) = "行为" Then
                        If tvpath(1) = "个人" Then
                            If tvpath(2) = "工作" Then
                                lbft = "开-关,去-留,收藏-丢弃,爱惜-糟蹋,保密-泄密," & _
                                        "安居-流浪,创新-守旧,播种-收获,工作-休息,示弱-逞强"
                            ElseIf tvpath(2) = "情感" Then
                                lbft = "喜-悲,哭-笑,爱-恨,好心-恶意,起劲-没劲," & _
                                        "放心-担心,开心-愤怒,惬意-苦闷,轻松-沉重," & _
                                        "希望-失望,有情-无情"
                            ElseIf tvpath(2) = "生活" Then
                                lbft = "吞-吐,脱-穿,开-关,去-留,收-支,安静-吵闹,积蓄-消耗"
                            ElseIf tvpath(2) = "思维" Then
                                lbft = "坚持-放弃,遵守-违反,牢记-忘记,相信-怀疑," & _
                                        "顿悟-不解,明白-糊涂,悔改-顽固,专心-分心," & _
                                        "冷静-激动,满意-不满"
                            End If
                        ElseIf tvpath(1) = "社会" Then
                            If tvpath(2) = "对已" Then
                                lbft = "借-还,买-卖,接受-拒绝,坦白-抗拒," & _
                                        "反抗-服从,给予-索取,守法-犯法"
                            ElseIf tvpath(2) = "对人" Then
                                lbft = "文-武,问-答,爱护-伤害,保卫-抛弃,感恩-负义," & _
                                        "帮助-阻碍,安慰-恐吓,奖励-惩罚,报仇-投敌," & _
                                        "关心-冷落,尊重-歧视,敬重-侮辱,温柔-粗暴," & _
                                        "苛刻-优待,器重-冷落,喜欢-讨厌"
                            ElseIf tvpath(2) = "对事" Then
                                lbft = "成-败,赢-输,得-失,收-放,保护-破坏,肯定-否定," & _
                                        "承认-否认,拥护-反对,建设-拆除,涉及-回避"
                            ElseIf tvpath(2) = "对公" Then
                                lbft = "爱国-卖国,安定-动乱,和平-战争,进攻-防守"
                            End If
                        End If
                    ElseIf tvpath(0) = "品性" Then
                        If tvpath(1) = "形貌" Then
                            If tvpath(2) = "外貌" Then
                                lbft = "美-丑,胖-痩,奢侈-寒酸,威武-猥琐,康健-虚弱," & _
                                        "高雅-低俗,年少-年迈,顺眼-碍眼"
                            ElseIf tvpath(2) = "姿态" Then
                                lbft = "苏醒-昏迷,忙-闲,紧张-轻松,兴奋-抑制"
                            End If
                        End If
                    ElseIf tvpath(0) = "性状" Then
                        If tvpath(1) = "类别" Then
                            If tvpath(2) = "实物" Then
                                lbft = "天然-人造,金银-财宝,衣-食,住-行,禽-兽,鱼-虫," & _
                                        "花-叶,草-木,肢体-器官"
                            ElseIf tvpath(2) = "抽象" Then
                                lbft = "公-私,经验-教训,开支-收入,恐怖-安宁,理论-实践," & _
                                        "理直-理亏,正义-邪恶,美好-丑恶,权利-义务,挑战-机遇," & _
                                        "文明-野蛮,优点-缺点,真理-谬论,事实-谣言,原因-结果"
                            Else
                                lbft = Nothing
                            End If
                        End If
                    ElseIf tvpath(0) = "时空" Then
                        If tvpath(1) = "空间" Then
                            If tvpath(2) = "方位" Then
                                lbft = "首-末,上-下,近-远,东西-南北,前-后,内-外,起点-终点"
                            ElseIf tvpath(2) = "处所" Then
                                lbft = "天-地,山脉-河海,乡村-城镇,天堂-地狱,故乡-异乡"

                            ElseIf tvpath(2) = "特性" Then
                                lbft = "密-疏,宽-窄,连续-间断,平坦-凸凹,熟悉-陌生"

                            End If
                        End If
                    End If
                    If lbft <> Nothing Then
                        Dim lb() As String = lbft.Split(",")
                        fill_treeleaf2(lb, 1)
                    End If
                End If
        End Select
        ' Counting children after the first phase separates three cases: a node that was just
        ' given children, a node expanded by an earlier selection, and a true leaf.
        Dim tvcount As Integer = TreeView1.SelectedNode.Nodes.Count
        ' A node counts as a final choice only if no list was chosen and it has no children.
        ' Reselecting an expanded node therefore never overwrites a label.
        If lbft = Nothing AndAlso tvcount = 0 Then
            Dim mydz As String = Nothing

            Dim tvpath0 As String = TreeView1.SelectedNode.FullPath
            ' Removing the separators joins the path into one value. For example, "名词\人物\达人"
            ' becomes "名词人物达人", and Label3 then reads "词性:名词人物达人".
            mydz = tvpath0.Replace("\", "")
            Select Case clickXm
                ' A part-of-speech leaf also fills the structure label from the root text. For
                ' example, "名词\人物\达人" gives Label4 "结构:名词".
                Case Is = "词性"
                    Label3.Text = "词性:" & mydz
                    Dim tvpath1() As String = tvpath0.Split("\")
                    Select Case tvpath1(0)
                        Case Is = "句子"
                            ' Sentence leaves jump to the end, so the structure label keeps its
                            ' old value.
                            GoTo line100
                        Case Is = "其它"
                            ' For "其它" the second segment is used instead. "其它\数词" gives Label4
                            ' "结构:数词".
                            tvpath1(0) = tvpath1(1)
                    End Select
                    Label4.Text = "结构:" & tvpath1(0)

                Case Is = "结构"
                    Label4.Text = "结构:" & mydz
                Case Is = "分类"
                    Label5.Text = "分类:" & mydz
                Case Is = "频度"
                    Label6.Text = "频度:" & mydz
                Case Is = "词类"
                    Label7.Text = "词类:" & mydz
                Case Is = "正反"
                    ' A colon goes after the first two characters, which are the root. For
                    ' example, "行为个人工作开-关" becomes "行为:个人工作开-关" and Label8 reads "正反：行为:个人工作开-关".
                    ' Button1 cuts the first three characters, so it saves "行为:个人工作开-关".
                    mydz = Mid(mydz, 1, 2) & ":" & Mid(mydz, 3)
                    Label8.Text = "正反：" & mydz
                Case Is = "等次"
                    Label9.Text = "等次:" & mydz

            End Select
        End If
line100:
    End Sub

    ''' <summary>
    ''' Adds one node for each item in arraylb. With n = 0 the items become roots; otherwise they
    ''' become children of the selected node. Each node's Tag is n plus its index, so with n = 1
    ''' four items get Tags 1 to 4. Every call in this form passes 1.
    ''' </summary>
    Friend Sub fill_treeleaf2(ByVal arraylb As Array, ByVal n As Byte)
        Try
            Dim m, i As Integer
            Dim strwz As String
            Dim nod As TreeNode
            m = arraylb.Length - 1
            For i = 0 To m
                nod = New TreeNode
                strwz = arraylb(i)
                nod.Tag = n + i
                If n = 0 Then
                    nod.Text = strwz
                    TreeView1.Nodes.Add(nod)
                Else
                    ' The count is checked again on each pass of the loop. With no existing
                    ' children, all four items of a four-item list are added as the count rises
                    ' from 0 to 4. When the node is selected again, the count is 4, which is not
                    ' less than 4, so nothing is added twice.
                    If TreeView1.SelectedNode.Nodes.Count < arraylb.Length Then
                        nod.Text = strwz
                        TreeView1.SelectedNode.Nodes.Add(nod)
                    End If
                End If
            Next

        Catch ex As Exception
            ' Any exception during filling ends up here, for example reading Nodes when
            ' SelectedNode is Nothing. Items already added stay in the tree, and a message box is
            ' shown.
            MsgBox("节点载入错误！", MsgBoxStyle.Information, "提示")
        End Try
    End Sub
    Private Sub FormPj_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The word's own fields are shown read-only alongside the seven category labels.
        Label10.Text = Word.py
        Label1.Text = Word.cm
        TextBox1.Text = Word.cy

        Dim tbname, mdb, sqlstr As String
        tbname = "hzck"
        mdb = dirpath & "data\" & "hzck.mdb"
        ' Selects the seven stored category columns for the current Word.ID. ID is placed into the
        ' SQL text directly, so its value becomes part of the query.
        sqlstr = "select CX,JG,FL1,FL2,FL3,JB,ZF from " & tbname & " where (ID=" & Word.ID & ")"
        ' When DataSeek returns True, the code reads row 0 of MdbTable as the entry's record. When
        ' it returns False, the labels keep their designer text.
        If ModSub.DataSeek(mdb, tbname, sqlstr) = True Then
            MdbRow = MdbTable.Rows(0)
            ' Each label gets the same three-character prefix that the click handlers test for and
            ' Button1 strips off.
            Label3.Text = "词性:" & MdbRow(0)
            Label4.Text = "结构:" & MdbRow(1)
            Label5.Text = "分类:" & MdbRow(2)
            Label6.Text = "频度:" & MdbRow(3)
            ' Column 5 (JB) goes to Label9, column 6 (ZF) to Label8 and column 4 (FL3) to Label7.
            ' Label order and column order therefore differ for these three labels.
            Label9.Text = "等次:" & MdbRow(5)
            Label8.Text = "正反:" & MdbRow(6)
            Label7.Text = "词类:" & MdbRow(4)
            MdbTable.Dispose()
            MdbRow.Delete()
        End If

    End Sub

    Friend Sub FormPj_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        pjMs = False '关闭后可再打开
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim pjFile As String
        ' Same path rule as Button1, so both buttons work on the same file for a given jqm.
        pjFile = dirpath & "data\" & "yhpj-" & jqm & ".txt"
        If System.IO.File.Exists(pjFile) Then
            Dim pjInfo As New System.IO.FileInfo(pjFile)
            ' One line saved by Button1 holds nine "+" signs plus a two-byte line break, or at
            ' least 11 bytes. Any file above 10 bytes therefore counts as having saved content,
            ' and smaller files get the prompt to save first.
            If pjInfo.Length > 10 Then
                MsgBox("上传请先加入到""清词丽句""QQ群，再上传到群共享中，群号是：100000000", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Else
                MsgBox("词条编辑文件中还没有内容，请先保存！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            End If

        Else
            ' No file exists until Button1 has saved successfully at least once.
            MsgBox("词条编辑文件还未生成，请先保存！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
        End If
    End Sub
End Class
