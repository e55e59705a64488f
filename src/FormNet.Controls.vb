Partial Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every field here is declared WithEvents, so any Handles clause on one of them binds to
    ''' whatever instance the field holds at that moment. Assigning a new object moves the handlers
    ''' to it, and each field is Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolTip1 and ToolTip2 are separate ToolTip components, so each keeps its own delays and
    ''' active state for the controls it is given.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuSz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSyxg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYswj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJmwj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYswjj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTqwjm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPz As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' TreeView1 raises node events such as AfterSelect through WithEvents like every other field
    ''' here.
    ''' </summary>
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents 从百度词典上取东西ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 临时用ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
	Friend WithEvents mnuPj As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents 从网页上自动取拼音ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' The WebBrowser control is built on an ActiveX browser, so it must be created and used on an
	''' STA thread, as WinForms UI threads are.
	''' </summary>
	Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
	Friend WithEvents mnuFj As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuWljs As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFyc As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuJyc As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' AxWindowsMediaPlayer is the interop wrapper around the Windows Media Player ActiveX control,
	''' so the form can load it only where that control is registered.
	''' </summary>
	Friend WithEvents APlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents mnuTgc As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' A ToolStripTextBox hosts a TextBox inside the menu strip, and its Text is read through this
	''' item.
	''' </summary>
	Friend WithEvents mnuTxtBox As System.Windows.Forms.ToolStripTextBox
	Friend WithEvents mnuSeek As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents 媒体配置 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHyyy As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripComboBox items expose SelectedIndex and SelectedIndexChanged, and the index is -1
    ''' when nothing is chosen.
    ''' </summary>
    Friend WithEvents mnuTCBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuGxjg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuZxh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoBoxBjt As System.Windows.Forms.ToolStripComboBox
	Friend WithEvents CoBoxQjt As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents CoBoxQjtwz As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents CoBoxQjtdx As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents CoBoxQjtmove As System.Windows.Forms.ToolStripComboBox
	''' <summary>
	''' Like the other combo boxes, CoBoxCj is Nothing until it is assigned.
	''' </summary>
	Friend WithEvents CoBoxCj As System.Windows.Forms.ToolStripComboBox
End Class
