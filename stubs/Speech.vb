' Stand-in for SAPI (SpeechLib), which this system does not have. It speaks nothing: Speak
' returns at once, and with AudioOutputStream set to an SpFileStream it writes a silent WAV file.
Namespace SpeechLib

    Public Enum SpeechVoiceSpeakFlags
        SVSFDefault = 0
        SVSFlagsAsync = 1
    End Enum

    Public Enum SpeechStreamFileMode
        SSFMOpenForRead = 0
        SSFMCreateForWrite = 3
    End Enum

    Public Interface ISpeechObjectToken
    End Interface

    Public Class SpObjectToken
        Implements ISpeechObjectToken
    End Class

    Public Class ISpeechObjectTokens
        ''' <summary>
        ''' Always two tokens, whatever attributes GetVoices was asked for, where SAPI lists the
        ''' installed voices.
        ''' </summary>
        Private ReadOnly tokens As New List(Of ISpeechObjectToken) From {New SpObjectToken, New SpObjectToken}
        Public ReadOnly Property Count As Integer
            Get
                Return tokens.Count
            End Get
        End Property
        Public Function Item(ByVal index As Integer) As ISpeechObjectToken
            Return tokens(index)
        End Function
    End Class

    Public Class SpFileStream
        Private fileName As String
        Public Sub Open(ByVal fileName As String, Optional ByVal mode As SpeechStreamFileMode = SpeechStreamFileMode.SSFMOpenForRead)
            Me.fileName = fileName
        End Sub
        '写一个一秒钟的静音WAV文件(16kHz,16位,单声道)
        Friend Sub WriteSilence()
            Const rate As Integer = 16000
            Using w As New IO.BinaryWriter(IO.File.Create(fileName))
                w.Write("RIFF".ToCharArray) : w.Write(36 + rate * 2) : w.Write("WAVEfmt ".ToCharArray)
                w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(rate) : w.Write(rate * 2)
                w.Write(CShort(2)) : w.Write(CShort(16)) : w.Write("data".ToCharArray) : w.Write(rate * 2)
                w.Write(New Byte(rate * 2 - 1) {})
            End Using
        End Sub
        Public Sub Close()
        End Sub
    End Class

    Public Class SpVoice
        Public Property Rate As Integer
        Public Property Voice As ISpeechObjectToken
        Public Property AudioOutputStream As SpFileStream
        Public Function GetVoices(Optional ByVal RequiredAttributes As String = "", Optional ByVal OptionalAttributes As String = "") As ISpeechObjectTokens
            Return New ISpeechObjectTokens
        End Function
        ''' <summary>
        ''' Flags are ignored and 1 is always returned, where SAPI returns the number of the stream
        ''' it queued.
        ''' </summary>
        Public Function Speak(ByVal Text As String, Optional ByVal Flags As SpeechVoiceSpeakFlags = SpeechVoiceSpeakFlags.SVSFDefault) As Integer
            Console.WriteLine("SpVoice.Speak: " & Text)
            If AudioOutputStream IsNot Nothing Then AudioOutputStream.WriteSilence()
            Return 1
        End Function
        Public Function WaitUntilDone(ByVal msTimeout As Integer) As Boolean
            Return True
        End Function
    End Class

End Namespace
