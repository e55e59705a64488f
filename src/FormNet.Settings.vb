' Event handlers for FormNet's settings controls and a few mouse effects. Each settings handler
' acts only while FormNet.blnStart is true. It reads the chosen text and writes it to
' data\config.xml through ModFunction.ModifyXml. It then updates the matching shared value on
' Sub_Main and reports success or failure through ModSub.DrawInfor. The mouse handlers react to
' the shared animation state and give Label2 a pressed look.
Imports System.Drawing.Imaging
Imports System.Xml
Imports System.Media
Imports mshtml
Imports System.Net.Sockets
Imports WMPLib
Imports Microsoft.Win32

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    Private Delegate Sub PastImg()  '定义粘贴图片的 自定义委托 PastImg
    Private Delegate Sub getPlayTime()
    Private Delegate Sub szwyht()

    ''' <summary>
    ''' Runs only when a mode is set in Sub_Main.CxFs and dmtRun shows an animation is running.
    ''' </summary>
    Private Sub PanelUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelUp.MouseLeave

        '这个方法能使鼠标离开窗体后停止该模式的其他滚动，
        'dmtRun 为启动动画滚动的共享变量
        If Sub_Main.CxFs <> Nothing AndAlso dmtRun = True Then  '现在是有动画模式在运行，就让它停止后台滚动。
            ' Only the first listed mode resets FormNet.xMove; the other listed modes fall through
            ' with no action, and any unlisted mode clears Sub_Main.TextLockYN instead.
            If Sub_Main.CxFs = "清词丽句" Then
                FormNet.xMove = 0.0F
            ElseIf Sub_Main.CxFs = "图片词展" Then
            ElseIf Sub_Main.CxFs = "名句配对" Then
            ElseIf Sub_Main.CxFs = "成语接龙" Then
            ElseIf Sub_Main.CxFs = "五词魔方" Then
            ElseIf Sub_Main.CxFs = "衔尾相随" Then
            ElseIf Sub_Main.CxFs = "音乐词展" Then
            ElseIf Sub_Main.CxFs = "娱乐" Then
            Else
                Sub_Main.TextLockYN = False
            End If
        End If

    End Sub


    Private Sub 设置显示模式_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 设置显示模式.SelectedIndexChanged

        If FormNet.blnStart Then
            Dim 设置结果 As String = 设置显示模式.Text
            ' The prompt text doubles as an item, so choosing it does nothing and saves nothing.
            If 设置结果 = "设置显示模式" Then Exit Sub
            ' ShowMode is set before switching and saving, so it keeps the new mode even if the
            ' XML write below fails.
            Sub_Main.ShowMode = 设置结果
            Select Case 设置结果

                Case "多媒体"  '立即显示画面
                    ' timeSum is zeroed before DmtMode so the multimedia mode starts its count
                    ' afresh.
                    Me.timeSum = 0
                    ModSub.DmtMode()
                    If Sub_Main.RegYN = False Then
                        Me.mnuTxtBox.Text = "未注册用户只能体验五分钟！"
                    End If
                Case "纯文本"
                    ModSub.WbMode()
                Case "最简式"
                    ModSub.ZjsMode()
            End Select

            '保存到xml配置文件
            If ModFunction.ModifyXml(Sub_Main.DirPath & "data\config.xml", "显示模式", "title", 设置结果) = True Then
                ' The third DrawInfor argument differs between success and failure and selects how
                ' the message is shown.
                ModSub.DrawInfor("显示模式保存成功！", False, "通")
            Else
                ModSub.DrawInfor("显示模式保存失败！", False, "失败")
            End If


        End If

    End Sub

    Private Sub 设置教材范围_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 设置教材范围.SelectedIndexChanged

        If FormNet.blnStart Then
            Dim setJcfw As String = 设置教材范围.Text
            If setJcfw = "选择教材范围" Then Exit Sub
            ' Unlike the display mode, JCFW changes only after the XML write succeeds.
            If ModFunction.ModifyXml(Sub_Main.DirPath & "data\config.xml", "教材范围", "title", setJcfw) Then
                ModSub.DrawInfor("教材范围 设置成功！", False, "通")
                Sub_Main.JCFW = setJcfw
            Else
                ModSub.DrawInfor("设置失败！", False, "失败")
            End If
        End If

    End Sub

    Private Sub 设置词展内容_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 设置词展内容.SelectedIndexChanged

        If FormNet.blnStart Then
            Dim setCzfw As String = 设置词展内容.Text
            If setCzfw = "选择词展内容" Then Exit Sub
            ' As with the textbook range, Sub_Main.Cznr is updated only on a successful save.
            If ModFunction.ModifyXml(Sub_Main.DirPath & "data\config.xml", "词展内容", "title", setCzfw) Then
                ModSub.DrawInfor("词展内容 设置成功！", False, "通")
                Sub_Main.Cznr = setCzfw
            Else
                ModSub.DrawInfor("设置失败！", False, "失败")
            End If
        End If

    End Sub

    Private Sub 是否音乐飘移_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 是否音乐飘移.CheckStateChanged

        If FormNet.blnStart Then
            ' In this one mode, toggling the box changes neither Sub_Main.yyPy nor the config
            ' file.
            If Sub_Main.CxFs = "成语接龙" Then Exit Sub
            If 是否音乐飘移.Checked Then   '选中的时候
                Sub_Main.yyPy = True
            Else
                Sub_Main.yyPy = False
            End If
            ' CStr on a Boolean stores the text "True" or "False".
            If ModFunction.ModifyXml(Sub_Main.DirPath & "data\config.xml", "音乐飘移", "title", CStr(Sub_Main.yyPy)) Then
                ModSub.DrawInfor("音乐飘移 设置成功！", False, "通")
            Else
                ModSub.DrawInfor("设置失败！", False, "失败")
            End If
        End If

    End Sub

    Private Sub FormNet_ContextMenuChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ContextMenuChanged

    End Sub


    Private Sub Label2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown

        ' Moves the label one pixel down and right while pressed; MouseUp undoes it, so the two
        ' shifts must stay equal.
        Me.Label2.Left += 1
        Me.Label2.Top += 1

    End Sub

    Private Sub Label2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp

        Me.Label2.Left -= 1
        Me.Label2.Top -= 1

    End Sub


End Class
