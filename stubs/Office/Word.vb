' Stand-in for Word and the VSTO runtime, which can't be had here: the application, its active
' document and ranges over the document's text, counted in characters from 0.
Namespace Global.Microsoft.Office.Interop.Word

    Public Class Application
        Public ActiveDocument As Document
    End Class

    Public Class Document
        Friend Text As String = ""

        ' Each call gives a new range over the whole text.
        Public Function Range() As Range
            Return New Range(Me)
        End Function
    End Class

    Public Class Range
        Private ReadOnly document As Document
        Public Start As Integer
        Public [End] As Integer

        Friend Sub New(ByVal document As Document)
            Me.document = document
            [End] = document.Text.Length
        End Sub

        Public Property Text As String
            Get
                Return document.Text.Substring(Start, [End] - Start)
            End Get
            Set(ByVal value As String)
                document.Text = document.Text.Substring(0, Start) & value & document.Text.Substring([End])
                [End] = Start + value.Length
            End Set
        End Property
    End Class

End Namespace
