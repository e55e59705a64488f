'config.xml 的读写：启动和系统配置都靠它
Public Class ConfigTests
    Private ReadOnly configFile As String = Path.Combine(Path.GetTempPath(), "telvivik-config-test.xml")

    Public Sub New()
        File.Copy(Path.Combine(Bin, "data", "config.xml"), configFile, True)
    End Sub

    <Fact>
    Public Sub ModifyXmlWritesAKeyThatReadXmlReadsBack()
        Assert.Equal("纯文本", ReadXml(configFile, "显示模式", "title"))
        Assert.True(ModifyXml(configFile, "显示模式", "title", "最简式"))
        Assert.Equal("最简式", ReadXml(configFile, "显示模式", "title"))
    End Sub

    <Fact>
    Public Sub AMissingKeyIsNeitherReadNorWritten()
        Assert.Null(ReadXml(configFile, "没有的键", "title"))
        Assert.False(ModifyXml(configFile, "没有的键", "title", "1"))
        Assert.False(ModifyXml(configFile & ".none", "显示模式", "title", "1"))
    End Sub
End Class
