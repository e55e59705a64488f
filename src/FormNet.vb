
' Partial form class that creates its controls in the constructor, releases them on disposal and
' declares the controls and state the rest of the class works with. The WithEvents fields hold the
' menu items, combo boxes, tree view, labels and picture box, so event handlers can bind to them.
' The Shared fields keep one value for the whole program, shared by every instance of the form.
' The plain fields keep state for each form object only.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent runs, so any code that touches
    ''' them must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose (disposing True), not from the
            ' finalizer, and only if a container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, base disposal still runs if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles attach to these controls, and they follow the
    ''' field if it is reassigned.
    ''' </summary>
    Friend WithEvents CoBoxYp As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents 保存配置 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents 设置显示模式 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents 设置教材范围 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents 设置词展内容 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents 是否音乐飘移 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右健菜单 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 显示解释 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents 复制解释 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 显示乐谱 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents kcd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    Dim strKey As String
    Dim tableName As String
    Dim strData As String
    Dim strSql As String
    Public Shared sjbjDirectory As String
    Public Shared blnStart As Boolean
    Public Shared treePath() As String

    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until they are allocated, so reading them first
    ''' throws.
    ''' </summary>
    Public Shared yyqzcm() As String
    Public Shared yyqzcy() As String
    Public Shared yycgcm() As String
    Public Shared yycgcy() As String
    Public Shared yyhzcm() As String
    Public Shared yyhzcy() As String
    ''' <summary>
    ''' Shared and Nothing until assigned, so every form instance uses the same voice object.
    ''' </summary>
    Public Shared MyVoice As SpeechLib.SpVoice
    Public Shared audioChinaOk As Boolean
    Dim gcjd As Single
    Dim gcxsjd As Single
    Dim oldTp As String
    Public Shared trbc As Double
    Dim mouse_offset As Point
    Public Shared cymfBqs As Integer
    Dim sdTime As Double
    Dim sdValue As Single
    Dim zfValue As Single
    Dim jsdValue As Single
    Public Shared clickJs As Int16
    Public Shared LrcGch As String
    Private x0 As Integer
    Private xi As Integer
    Private y0 As Integer
    Private yi As Integer
    Private dx As Integer
    Private dy As Integer
    Public Shared x00 As Integer
    Public Shared y00 As Integer
    Public Shared xcW As Integer
    Public Shared xcH As Integer
    Public Shared yxjf As Single
    Public Shared wordY As Single
    Public Shared xMove As Single
    Public Shared yMove As Single
    Public Shared Ai As Single
    Public Shared ylYN As Boolean
    Public Shared mfR As Int16
    Private cjRecord As Boolean
    Public Shared startTime As Date
    Public Shared upText As String
    Public Shared yxjb As String
    Public Shared jlMj(,) As String '记录密钥
    Public Shared ylWz(,) As Int16 '查音符所在的位置
    Public Shared seekImgArr() As String
    Dim dqjd As Single
    Dim yysc As Single
    Public Shared dmtRun As Boolean
    ''' <summary>
    ''' Created once when the type is initialised and shared by all instances; it holds untyped
    ''' items.
    ''' </summary>
    Public Shared ylCjb As New ArrayList
    Dim timeSum As Double
    Private MousePressPoint As Point

End Class
