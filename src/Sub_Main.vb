' Startup module that holds the program-wide shared state (structures, enums and public fields)
' and the entry point main. main runs a chain of checks in order: it rejects a second running
' copy, rejects a small primary screen, sets the folder paths and the default move and particle
' ways, deletes some cached and data files when a marker icon exists, loads the animated cursor,
' and finally runs FormMain if config.xml exists. Each failed check shows a message and ends the
' process with End.
Imports System.IO
Module Sub_Main
    Public Const MYNET As String = "http://www.sample-site.example/"

    Public Structure Cmjg '成语词美句结果
        Dim ID As Integer
        Dim cm As String
        Dim py As String
        Dim cy As String '成语完整解释
        Dim userName As String
        Dim size As System.Drawing.SizeF  '图像实际宽高值
        Dim cyheight As Integer 'cy star 16 height
        Dim zj As String
    End Structure
    ''' <summary>
    ''' Both are filled only in main, from the primary screen's bounds.
    ''' </summary>
    Public SCREEN_W, SCREEN_H As Short
    ''' <summary>
    ''' 无 is declared with the same value as fire (0), so the two members compare equal and anything
    ''' that handles fire also handles 无.
    ''' </summary>
    Public Enum PartWay As Integer
        fire
        rain
        snow
        ball
        circle
        leaf
        flower
        lover
        粒子
        hxball
        无 = fire 'ShowDmt对“无”画焰火，即焰花(fire)
    End Enum
    ''' <summary>
    ''' Values start at 1, so a DcDm variable left at its default of 0 matches neither member.
    ''' </summary>
    Public Enum DcDm As Integer '字符串加密解密方式(DcJmJmZf)
        加密 = 1
        解密 = 2
    End Enum
    Public MjpdNo As Integer '密集排列的图片数量
    ''' <summary>
    ''' PartImgSz holds an array of these. Because img is a Bitmap reference, copying a PartStruc
    ''' copies the reference, and both copies then point to the same image.
    ''' </summary>
    Public Structure PartStruc
        Dim x As Single
        Dim y As Single
        Dim vx As Single
        Dim vy As Single
        Dim dltL As Single
        Dim dltR As Single
        Dim img As Bitmap
        Dim txt As String
    End Structure
    Public BackDhzs As Integer
    Public ForeDhzs As Integer
    Public PartImgSz() As PartStruc
    ''' <summary>
    ''' Members are numbered from 0 in declaration order, so 原地不动 is 0 and is also the value of an
    ''' unassigned BackMoveWayLb field.
    ''' </summary>
    Public Enum BackMoveWayLb
        原地不动
        自左向右
        自右向左
        自上向下
        自下向上
        方形展开
        左右展开
        上下展开
        上下翻转
        左右对接
        站立
        开门
        淡入
        缓入
        缓降
        上下对接
    End Enum
    Public fx, fy As Single
    Public fy0 As Single
    Public fw As Single
    Public fh As Single
    Public Bcfsz As Collection
    Public DhGb As IntPtr '窗体动画光标
    Public BackMoveWay As BackMoveWayLb '定义抄写本的背景移动方式
    Public ForeMoveWay As BackMoveWayLb '定义抄写本的记录文字移动方式
    Public PartName As PartWay '定义抄写本的粒子方式
    Public Jqm As String
    Public JCFW As String = Nothing
    Public Hxdm, BackImgWebPath, BackImgBdPath, ForeImgWebPath, ForeImgBdPath, Cznr As String
    Public ShowMode As String
    Public BackImg As Bitmap
    Public BackImg0 As Bitmap
    Public ForeImg0 As Bitmap
    Public ForeImg As Bitmap
    Public cmwzImg As Bitmap '成语词美句记录图片

    Public TextLockYN As Boolean = True
    Public BackLockYN As Boolean = True
    Public ForeLockYN As Boolean = True
    Public PartLockYN As Boolean = True
    Public ZjLockYN As Boolean = True
    Public RegYN As Boolean
    Public NetLinkYN As Boolean
    Public SeekImgRun As Boolean '窗体抄写搜索图片线程是否还在运行
    Public YSMM As String = "PASSWORD_PLACEHOLDER"
    Public czYN As Boolean
    Public yyPy As Boolean
    Public pjMs As Boolean '判断是否竖向(True)或横向(False)混合拼接图
    Public MeNet As New FormNet
    Public imgLock As Object
    Public NetBbh, NetSjkBbh, BdBbh, CyjlStr As String
    Public Szcy As String()
    Public SzcySz As String()
    Public wyym As String = Nothing '无影子影序号
    Public DirPath As String
    Public SjkLsWjj As String
    Public Dzlb As String()
    Public CxFs As String
    Public WordInfor As String(,)  '      名   拼音(无音调)  拼音(有音调)  词语  
    Public LrcGc As String()
    Public LrcBj As String()
    Public LrcHx As Single()
    Public MdbRow As DataRow
    Public MdbTable As DataTable
    Public CjyyArray As String()
    Public stwz As String = "sogou.com"
    Public Word As Cmjg
    Public curPage, recodNum As Integer '记录当前的循环项ID号和当前页集合ID号
    Public ypjd, qqjbl As Integer
    Public Sub main()
        Dim exlenNum As Integer = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length
        ' The count includes this process. Any count above 1 means another process with the same
        ' name is running, even if it is a different program.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show("不允许重复启动！", "禁止运行", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If
        SCREEN_W = Screen.PrimaryScreen.Bounds.Width
        SCREEN_H = Screen.PrimaryScreen.Bounds.Height
        ' A primary screen narrower than 1024 or lower than 768 is stopped here.
        If SCREEN_W < 1024 OrElse SCREEN_H < 768 Then
            MsgBox("您的屏幕分辨率设置过低，至少要设置为1024*768。", MsgBoxStyle.Information, "提示")
            End
        End If
        ypjd = 1
        DirPath = Directory.GetCurrentDirectory & "\"
        ' The trailing backslash lets file names be appended directly, as the cleanup below does.
        SjkLsWjj = System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\"
        BackMoveWay = BackMoveWayLb.原地不动
        ForeMoveWay = BackMoveWayLb.原地不动
        PartName = PartWay.粒子
        ' The five deletions run only while the marker file exists. One Try covers all of them, so
        ' an exception such as a locked file skips every deletion after it, and nothing is
        ' reported.
        If File.Exists(DirPath & "tempImg\telvivik.ico") Then
            Try
                Dim tempLs = SjkLsWjj & "hzck.gif"
                If File.Exists(tempLs) Then File.Delete(tempLs)
                tempLs = SjkLsWjj & "hfck.gif"
                If File.Exists(tempLs) Then File.Delete(tempLs)
                tempLs = DirPath & "data\hzck.db"
                If File.Exists(tempLs) Then File.Delete(tempLs)
                tempLs = DirPath & "data\hfck.db"
                If File.Exists(tempLs) Then File.Delete(tempLs)
                tempLs = DirPath & "data\hzck-bak.db"
                If File.Exists(tempLs) Then File.Delete(tempLs)
            Catch ex As Exception
            End Try
        End If
        Dim fullFileName = DirPath & "image\gb0.ani"
        ' Only the file's existence is checked here. DhGb receives whatever LoadCursorFromFile
        ' returns for it.
        If File.Exists(fullFileName) Then
            DhGb = LoadCursorFromFile(fullFileName)
        Else
            MsgBox("动画光标文件【gb0.ani】损坏，请重新安装！", MsgBoxStyle.Information, "友情提示")
            End
        End If
        ' Application.Run keeps the message loop going until FormMain closes, so main returns only
        ' after the main form is gone.
        If File.Exists(DirPath & "data\config.xml") Then
            Application.Run(FormMain)
        Else
            MsgBox("配置文件【config.xml】损坏，请重新安装！", MsgBoxStyle.Information, "友情提示")
            End
        End If
    End Sub
End Module
