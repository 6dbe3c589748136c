Public Class ThisAddIn

    Public ReadOnly Application As Microsoft.Office.Interop.Word.Application

    ' Word starts the add-in and hands it its application.
    Public Sub New(ByVal application As Microsoft.Office.Interop.Word.Application)
        Me.Application = application
        Globals.ThisAddIn = Me
        Globals.Factory = New Microsoft.Office.Tools.Word.Factory
    End Sub

    ' Word asks for the add-in's ribbons when it shows them.
    Public Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return {New Kompresor1_Ribbon1}
    End Function

End Class

Friend NotInheritable Class Globals
    Friend Shared Factory As Microsoft.Office.Tools.Word.Factory
    Friend Shared ThisAddIn As ThisAddIn
End Class
