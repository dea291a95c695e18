' Each test moves the current folder, where Form1 writes Fetal.ini, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's Form1 in a fresh folder, so that each test has its own Fetal.ini, and
''' reads and closes the modal message boxes and dialogs that a click opens.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Private ReadOnly startFolder As String = Environment.CurrentDirectory
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected Form As Form1
    ' Form1 writes the first-start date in this culture.
    Protected Shared ReadOnly US As New Globalization.CultureInfo("en-US")

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
    End Sub

    ''' <summary>
    ''' Writes Fetal.ini when lines are given, shows Form1 as the program does and returns the
    ''' messages that its Load showed.
    ''' </summary>
    Protected Function Start(ParamArray ini() As String) As List(Of String)
        If ini.Length > 0 Then File.WriteAllLines("Fetal.ini", ini)
        Form = New Form1()
        Return Modal(AddressOf Form.Show)
    End Function

    ''' <summary>
    ''' Runs action and returns the text of each message box that it opened, closing them. Any
    ''' other modal form is handed to dialog, then closed.
    ''' </summary>
    Protected Function Modal(ByVal action As Action, Optional ByVal dialog As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not (f.Modal AndAlso f.Visible AndAlso seen.Add(f)) Then Continue For
                    ' Mono's message box keeps its text in this field.
                    Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If text IsNot Nothing Then messages.Add(CStr(text.GetValue(f)))
                    ' Run from the dialog's own loop, so that the timer goes on closing the message
                    ' boxes that the dialog opens.
                    f.BeginInvoke(New MethodInvoker(
                        Sub()
                            Try
                                If text Is Nothing AndAlso dialog IsNot Nothing Then dialog(f)
                            Catch ex As Exception
                                failure = ex
                            End Try
                            f.Close()
                        End Sub))
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return messages
    End Function

    Protected Function Click(ByVal item As MenuItem, Optional ByVal dialog As Action(Of Form) = Nothing) As List(Of String)
        Return Modal(AddressOf item.PerformClick, dialog)
    End Function

    Protected Function Click(ByVal button As Button) As List(Of String)
        Return Modal(AddressOf button.PerformClick)
    End Function

    ''' <summary>
    ''' Opens a graph from the Graphs menu and returns its title, then its "Age" and its weight or
    ''' length text, each "" when no point is shown.
    ''' </summary>
    Protected Function GraphTexts(ByVal item As MenuItem) As String()
        Dim texts() As String = Nothing
        Click(item, Sub(f)
                        Dim graph = f.Controls.OfType(Of Graph).Single()
                        texts = {CType(f, frmGraph).Label1.Text, If(graph.lblAge.Visible, graph.lblAge.Text, ""),
                                 If(graph.lblValue.Visible, graph.lblValue.Text, "")}
                    End Sub)
        Return texts
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        Environment.CurrentDirectory = startFolder
        Directory.Delete(Folder, True)
    End Sub

End Class
