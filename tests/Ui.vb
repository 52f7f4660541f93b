Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test's steps on a UI thread of its own, as the program runs, and answers the dialogs the
''' program opens there in the order the test queued them. A dialog nobody expected is closed and
''' fails the test.
''' </summary>
Public Class Ui
    Private ReadOnly answers As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly unexpected As New List(Of String)
    Private ReadOnly failures As New List(Of Exception)
    Private ReadOnly handled As New HashSet(Of Form)

    Friend Shared ReadOnly Property Forms As QBTimer.My.MyProject.MyForms
        Get
            Return QBTimer.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Answers the next dialog titled <paramref name="title"/> with <paramref name="action"/>.</summary>
    Public Sub Answer(title As String, action As Action(Of Form))
        answers.Enqueue(New KeyValuePair(Of String, Action(Of Form))(title, action))
    End Sub

    ''' <summary>Answers a message box or closes a dialog with <paramref name="result"/>.</summary>
    Public Sub Answer(title As String, Optional result As DialogResult = DialogResult.OK)
        Answer(title, Sub(f) f.DialogResult = result)
    End Sub

    Public Sub Type(title As String, text As String)
        Answer(title, Sub(f)
                          f.Controls.OfType(Of TextBox)().First().Text = text
                          f.DialogResult = DialogResult.OK
                      End Sub)
    End Sub

    Public Sub PickFile(title As String, fileName As String)
        Answer(title, Sub(f)
                          Dim nameLabel = f.Controls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
                          f.Controls.OfType(Of ComboBox)().First(Function(c) Math.Abs(c.Top - nameLabel.Top) < 10).Text = fileName
                          f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                      End Sub)
    End Sub

    Public Sub PickFolder(folder As String)
        Answer("Browse For Folder", Sub(f)
                                        CType(f.GetType().GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), FolderBrowserDialog).SelectedPath = folder
                                        f.DialogResult = DialogResult.OK
                                    End Sub)
    End Sub

    ''' <summary>Lets the program's timers run for a while.</summary>
    Public Sub Wait(milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        While Date.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Lets the program's timers run until <paramref name="done"/> holds, for 20 seconds at most.</summary>
    Public Sub WaitFor(done As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(20)
        While Not done() AndAlso Date.Now < until
            Wait(100)
        End While
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If top Is Nothing OrElse Not handled.Add(top) Then Exit Sub
        ' A dialog is answered once each time it is shown.
        Dim forget As EventHandler = Nothing
        forget = Sub()
                     handled.Remove(top)
                     RemoveHandler top.VisibleChanged, forget
                 End Sub
        AddHandler top.VisibleChanged, forget
        If answers.Count > 0 AndAlso answers.Peek().Key = top.Text Then
            Dim action As Action(Of Form) = answers.Dequeue().Value
            ' Posted, so that a dialog the answer opens is answered by later ticks.
            top.BeginInvoke(New Action(Sub()
                                           Try
                                               action(top)
                                           Catch ex As Exception
                                               failures.Add(ex)
                                               top.Close()
                                           End Try
                                       End Sub))
        Else
            unexpected.Add(top.Text)
            top.BeginInvoke(New Action(Sub() top.DialogResult = DialogResult.Cancel))
        End If
    End Sub

    Public Shared Sub Run(body As Action(Of Ui))
        Dim ui As New Ui
        Dim failure As Exception = Nothing
        Dim thread As New Thread(Sub()
                                     Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                                     AddHandler timer.Tick, AddressOf ui.Tick
                                     timer.Start()
                                     Try
                                         body(ui)
                                     Catch ex As Exception
                                         failure = ex
                                     Finally
                                         timer.Stop()
                                         For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                             f.Dispose()
                                         Next
                                     End Try
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(TimeSpan.FromSeconds(120)) Then
            thread.Abort()
            Throw New TimeoutException("Dialogs left open; unexpected: " & String.Join(", ", ui.unexpected))
        End If
        If ui.unexpected.Count > 0 Then Console.WriteLine("Unexpected dialogs: " & String.Join(", ", ui.unexpected))
        ' A failed answer comes first: the steps after it fail only for want of it.
        failure = If(ui.failures.FirstOrDefault(), failure)
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.Empty(ui.unexpected)
        Assert.Empty(ui.answers.Select(Function(a) a.Key))
    End Sub
End Class
