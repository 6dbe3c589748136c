' Stand-in for Word and the VSTO runtime, which can't be had here: the ribbon types that the add-in
' calls, and PerformLoad and PerformClick, by which the host plays Word's part.
Namespace Global.Microsoft.Office.Tools.Ribbon

    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonLabel() As RibbonLabel
            Return New RibbonLabel
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
    End Class

    Public Class RibbonBase
        Inherits System.ComponentModel.Component

        Public ReadOnly Factory As RibbonFactory
        Public Name As String
        Public RibbonType As String
        Public ReadOnly Tabs As New List(Of RibbonTab)
        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

        Public Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        ' Word raises Load when it shows the ribbon.
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    Public Class RibbonCollectionBase
        Private ReadOnly factory As RibbonFactory

        Public Sub New(ByVal factory As RibbonFactory)
            Me.factory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return factory.Ribbons.OfType(Of T).FirstOrDefault
        End Function
    End Class

    Public Class RibbonControl
        Public Label As String
        Public Name As String

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly ControlId As New RibbonControlId
        Public ReadOnly Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonControlId
        Public ControlIdType As RibbonControlIdType
    End Class

    ''' <summary>
    ''' Only Office is defined in this stub, while the VSTO enum also has Custom.
    ''' </summary>
    Public Enum RibbonControlIdType
        Office
    End Enum

    Public Class RibbonGroup
        Inherits RibbonControl
        Public ReadOnly Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonLabel
        Inherits RibbonControl
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public Image As System.Drawing.Image
        Public ShowImage As Boolean
        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ' Word raises Click when the user presses the button.
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

End Namespace

Namespace Global.Microsoft.Office.Core
    ''' <summary>
    ''' Only RibbonControlSizeLarge exists in this stub, while the Office enum also has
    ''' RibbonControlSizeRegular.
    ''' </summary>
    Public Enum RibbonControlSize
        RibbonControlSizeLarge
    End Enum
End Namespace

Namespace Global.Microsoft.Office.Tools.Word
    Public Class Factory
        Private ReadOnly ribbonFactory As New Microsoft.Office.Tools.Ribbon.RibbonFactory

        Public Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class
End Namespace
