Public Class oFile
    Private m_FileName As String
    Private m_Path As String
    Private m_Exten As String
    Public Property FileName As String
        Get
            Return m_FileName
        End Get
        Set(value As String)
            m_FileName = value
        End Set
    End Property
    Public Property Path As String
        Get
            Return m_Path
        End Get
        Set(value As String)
            m_Path = value
        End Set
    End Property
    Public Property Exten As String
        Get
            Return m_Exten
        End Get
        Set(value As String)
            m_Exten = value
        End Set
    End Property
    Public ReadOnly Property FullFileName As String
        Get
            ' Rejoins the three parts, so a one-dot path read by New(String) comes back unchanged.
            FullFileName = m_Path & "\" & m_FileName & "." & m_Exten
        End Get
    End Property

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Takes the text after the last "\" and splits it at its last dot, so "C:\img\a.b.png" gives
    ''' Path "C:\img", FileName "a.b", Exten "png". A name with no dot throws, because jd2 then has
    ''' one element.
    ''' </summary>
    Public Sub New(thisFullFileName As String)
        Dim jd As String() = Split(thisFullFileName, "\")
        Dim fileNameEx = jd(jd.Length - 1)
        Dim jd2 As String() = Split(fileNameEx, ".")
        m_Exten = jd2(UBound(jd2))
        m_FileName = Left(fileNameEx, Len(fileNameEx) - Len(m_Exten) - 1)
        m_Path = Replace(thisFullFileName, "\" & fileNameEx, "")
    End Sub
End Class
