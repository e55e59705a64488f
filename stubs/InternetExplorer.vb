' Stand-in for Internet Explorer's automation types (SHDocVw, mshtml), which this system does
' not have. No Internet Explorer windows exist here, so ShellWindows lists none.
Namespace SHDocVw

    Public Interface ShellWindows
        Inherits IEnumerable
    End Interface

    Public Class ShellWindowsClass
        Implements ShellWindows
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of InternetExplorer)().GetEnumerator()
        End Function
    End Class

    Public Class InternetExplorer
        Public Property Document As Object
    End Class

End Namespace

Namespace mshtml

    Public Class HTMLDocument
        Public Property title As String
        Public Property body As IHTMLElement
    End Class

    Public Class IHTMLElement
        Public Property innerHTML As String
    End Class

End Namespace
