' Adds a Word ribbon tab whose large button shortens the active document's text in place. The
' click handler reads the whole text once and walks it backward, splitting it at periods,
' exclamation and question marks, CR and LF. Each piece goes through F_odrezi_vrinjen_stavek_s_ki
' and then three passes of F_odstrani_nekaj_med_nekaj, and a changed piece is written back through
' Zamenjaj_stavek. Poslji_podatke_na_splet then sends the old and new lengths in a GET request,
' and a message box reports the savings.
Imports System.Net

Public Class Kompresor1_Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Label1 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Label2 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Label3 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Label4 As Microsoft.Office.Tools.Ribbon.RibbonLabel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so the controls exist
        ' before the ribbon is added to the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponent creates every control through Me.Factory, which is the factory
        ' passed to the base class here.
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides Dispose to clean up the component list. Because the 
    'Component List is private, inheriting classes require it to be cleaned 
    'up in their own Dispose.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so base cleanup still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.Label1 = Me.Factory.CreateRibbonLabel
        Me.Label2 = Me.Factory.CreateRibbonLabel
        Me.Label3 = Me.Factory.CreateRibbonLabel
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.Label4 = Me.Factory.CreateRibbonLabel
        Me.Button2 = Me.Factory.CreateRibbonButton
        Me.Button1 = Me.Factory.CreateRibbonButton
        Me.Tab1.SuspendLayout()
        Me.Group1.SuspendLayout()
        'Tab1
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab1.Groups.Add(Me.Group1)
        Me.Tab1.Label = "Kompresor"
        Me.Tab1.Name = "Tab1"
        'Group1
        Me.Group1.Items.Add(Me.Label1)
        Me.Group1.Items.Add(Me.Label2)
        Me.Group1.Items.Add(Me.Label3)
        Me.Group1.Items.Add(Me.Separator1)
        Me.Group1.Items.Add(Me.Label4)
        Me.Group1.Items.Add(Me.Button2)
        Me.Group1.Items.Add(Me.Button1)
        Me.Group1.Label = "Kompresor"
        Me.Group1.Name = "Group1"
        'Label1
        Me.Label1.Label = "Copyright (c)"
        Me.Label1.Name = "Label1"
        'Label2
        Me.Label2.Label = "Primer Studio          "
        Me.Label2.Name = "Label2"
        'Label3
        Me.Label3.Label = "marec 2013"
        Me.Label3.Name = "Label3"
        'Separator1
        Me.Separator1.Name = "Separator1"
        'Label4
        Me.Label4.Label = "  "
        Me.Label4.Name = "Label4"
        'Button2
        Me.Button2.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button2.Image = My.Resources.Resources.lijak1a
        Me.Button2.Label = "Tekst kompresor"
        Me.Button2.Name = "Button2"
        Me.Button2.ShowImage = True
        'Button1
        Me.Button1.Label = ""
        Me.Button1.Name = "Button1"
        'Kompresor1_Ribbon1
        Me.Name = "Kompresor1_Ribbon1"
        Me.RibbonType = "Microsoft.Word.Document"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()

    End Sub

    Public Sub Kompresor1_Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Both lengths go into the query string, and the response is closed without being read.
    ''' Because of On Error Resume Next, a network failure is ignored and the caller carries on.
    ''' </summary>
    Public Sub Poslji_podatke_na_splet(ByVal dolo As Integer, ByVal dolk As Integer)
        On Error Resume Next
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create("http://www.stats.example/projekti/kompresor/v2/podatki/preberi_podatke.asp?dolo=" & dolo & "&dolk=" & dolk), HttpWebRequest)
        request.Method = "GET"
        Dim response As HttpWebResponse = DirectCast(request.GetResponse, HttpWebResponse)
        response.Close()
        On Error GoTo 0
    End Sub
    Public Function F_odrezi_vrinjen_stavek_s_ki(ByVal stavek As String)
        Dim i, k, ki
        Dim select_simbol_za_konec As String = ".!?" & vbCrLf
        ' Leaves i at the last character that is not an end mark, or at 0 if every character is
        ' one.
        For i = Len(stavek) To 1 Step -1
            If InStr(select_simbol_za_konec, Mid(stavek, i, 1)) = 0 Then Exit For
        Next i
        ki = InStr(stavek, ", ki ")
        ' The search starts at ki + 1, so the ", " inside ", ki " itself is skipped. When ki is 0
        ' it searches from the start, but the ki > 0 test rejects that case.
        k = InStr(ki + 1, stavek, ", ")
        If ki > 0 And k = 0 Then
            ' Cuts from ", ki " up to the trailing run of end marks, only when no ", " follows it,
            ' e.g. "Pes, ki laja." becomes "Pes.".
            stavek = Mid(stavek, 1, ki - 1) + Mid(stavek, i + 1, Len(stavek) - i)
        End If
        F_odrezi_vrinjen_stavek_s_ki = stavek
    End Function

    Public Function F_odstrani_nekaj_med_nekaj(ByVal stavek As String, ByVal kaj1 As String, ByVal kaj2 As String)
        Dim i, d, k, ve_kot_ena As Integer
        Dim beseda As String
        i = 0
Delc:
        ' Mid at d + 2 skips kaj1, so kaj1 must be two characters long, as ", " and " (" are.
        d = InStr(i + 1, stavek, kaj1)
        k = InStr(d + 1, stavek, kaj2)
        If d * k = 0 Then GoTo Konc
        beseda = Mid(stavek, d + 2, k - d - 2)
        ve_kot_ena = InStr(beseda, " ")
        i = k
        ' Text between the delimiters is cut only when it holds a space and its first character
        ' changes under UCase. For "Pes, ki je bel, laja.", beseda is "ki je bel" and the result
        ' is "Pes laja.". After a cut, i = 0 rescans the shortened text, while a kept span
        ' continues the search after k.
        If ve_kot_ena > 0 And Not (Mid(beseda, 1, 1) = UCase(Mid(beseda, 1, 1))) Then
            i = 0
            stavek = Mid(stavek, 1, d - 1) + " " + Mid(stavek, k + Len(kaj2), Len(stavek) - k - Len(kaj2) + 1)
        End If
        GoTo Delc
Konc:
        F_odstrani_nekaj_med_nekaj = stavek
    End Function
    Public Function Zamenjaj_stavek(ByVal stavek As String, ByVal ax1 As Integer, ByVal ax2 As Integer) As Boolean
        Dim aRange As Microsoft.Office.Interop.Word.Range
        Dim aDocument As Microsoft.Office.Interop.Word.Document
        aDocument = Globals.ThisAddIn.Application.ActiveDocument
        aRange = aDocument.Range
        On Error Resume Next
        aRange.Start = ax1
        aRange.End = ax2
        aRange.Text = stavek
        ' Err.Number is read before On Error GoTo 0 clears it.
        Zamenjaj_stavek = (Err.Number = 0)
        On Error GoTo 0
    End Function
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button2.Click
        ' krajsaj
        Dim a, ax1, vse_skupaj, vse_skupaj_x, st_dolk, temp1, temp2 As Object
        ' The form stays open while the loop runs, and its Button1 being visible is the signal to
        ' keep going.
        Dim form As Form1 = New Form1
        form.Label1.Text = "0 %"
        form.Button1.Visible = True
        form.Visible = True
        Dim select_simbol_za_konec As String = ".!?" & vbCrLf
        Dim aRange As Microsoft.Office.Interop.Word.Range
        Dim aDocument As Microsoft.Office.Interop.Word.Document
        aDocument = Globals.ThisAddIn.Application.ActiveDocument
        aRange = aDocument.Range
        ' Offsets refer to this one snapshot of the text. Working from the end means each
        ' replacement changes only text after a, so the earlier offsets still match the document.
        vse_skupaj = aRange.Text

        vse_skupaj_x = Len(vse_skupaj)
        ' Running new length, adjusted by the size change of each successful replacement.
        st_dolk = vse_skupaj_x
        ax1 = Len(vse_skupaj)
        ' Starting at Len - 1 keeps the final character inside the last piece instead of treating
        ' it as a boundary.
        For a = Len(vse_skupaj) - 1 To 0 Step -1


            If form.Button1.Visible = False Then Exit For
            If a = 0 OrElse InStr(select_simbol_za_konec, Mid(vse_skupaj, a, 1)) > 0 Then
                ' Pending window messages go through at each sentence end, so the form shows its
                ' progress and a click on its Button1 hides that button.
                Application.DoEvents()
                temp1 = Mid(vse_skupaj, a + 1, ax1 - a)
                ' Pieces without a space, or of three characters or fewer, are left as they are,
                ' as are runs of consecutive marks.
                If InStr(temp1, " ") > 0 And Len(temp1) > 3 Then
                    temp2 = temp1
                    temp1 = F_odrezi_vrinjen_stavek_s_ki(temp1)
                    temp1 = F_odstrani_nekaj_med_nekaj(temp1, ", ", ", ")
                    temp1 = F_odstrani_nekaj_med_nekaj(temp1, ", ", "; ")
                    temp1 = F_odstrani_nekaj_med_nekaj(temp1, " (", ")")
                    If temp2 <> temp1 Then
                        ' Word ranges count from 0 and Mid from 1, so Start = a is the character
                        ' after the mark at a (the first one when a = 0), and End = ax1 ends just
                        ' after Mid's last character.
                        If Zamenjaj_stavek(temp1, a, ax1) Then st_dolk = st_dolk + Len(temp1) - Len(temp2)
                        ' For a = 250 of 1000 characters, this shows 75 %.
                        form.Label1.Text = 100 - Int((a / vse_skupaj_x) * 100) & " %"
                    End If
                End If
                ' The mark at a stays out of both neighbouring pieces, so it is never rewritten.
                ax1 = a - 1
            End If

        Next a

        ' Runs even when the loop was stopped early.
        Call Poslji_podatke_na_splet(vse_skupaj_x, st_dolk)


        ' For 100000 characters removed, Int(100000 / 1180) = 84, which gives 1 hour and 24
        ' minutes.
        a = Int((vse_skupaj_x - st_dolk) / 1180)
        ax1 = Int(a / 60)
        a = a - (ax1 * 60)
        vse_skupaj = "Tekst skrajšan za " & vse_skupaj_x - st_dolk & " znakov (prihranek: " & ax1 & " ur in " & a & " min)"
        form.Close()

        MsgBox(vse_skupaj)
    End Sub

End Class

<System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property Kompresor1_Ribbon1() As Kompresor1_Ribbon1
        Get
            ' Returns the loaded ribbon instance of this type from the collection.
            Return Me.GetRibbon(Of Kompresor1_Ribbon1)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
