Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test's steps on one UI thread, as the program does, so the forms' default instances
''' and the single-instance mutex stay on that thread. Message boxes are answered with Answer and
''' their texts kept in Messages; any other modal dialog is handed to OnDialog.
''' </summary>
Public Module Ui
    Public Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public OnDialog As Action(Of Form)
    Private host As Control
    Private loopThread As Thread
    Private seen As New List(Of Form)

    Public Sub Run(ByVal action As Action)
        If host Is Nothing Then Start()
        Dim failure As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    ''' <summary>Clears what the last test left: answers, messages and the main window.</summary>
    Public Sub Reset()
        Run(Sub()
                Messages.Clear()
                Answer = DialogResult.OK
                OnDialog = Nothing
                GARVINOR.My.MyProject.Forms.MainDisp = Nothing
            End Sub)
    End Sub

    ''' <summary>Shows the program's main window as its start does.</summary>
    Public Function Main() As GARVINOR.MainDisp
        Dim form As GARVINOR.MainDisp = Nothing
        Run(Sub()
                form = GARVINOR.My.MyProject.Forms.MainDisp
                form.Show()
            End Sub)
        Return form
    End Function

    ''' <summary>Walks a new table (RbtPara1) with system 1 to 5 to the system-number page.</summary>
    Public Sub ToSystemNumbers(ByVal form As GARVINOR.MainDisp, ByVal system As Integer)
        form.RbtPara1.Checked = True
        form.Btn_Next.PerformClick()
        CType(form.Controls.Find("RbtComm" & system, True)(0), RadioButton).Checked = True
        form.Btn_Next.PerformClick()
    End Sub

    ''' <summary>Lets the UI thread handle what is queued for it.</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 200)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        While Now < until
            Run(Sub() Application.DoEvents())
            Thread.Sleep(20)
        End While
    End Sub

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                host = New Control()
                                host.CreateControl()
                                Dim handle As IntPtr = host.Handle
                                Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                                AddHandler timer.Tick, AddressOf Watch
                                timer.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
        loopThread = t
    End Sub

    ''' <summary>Ends the UI thread's loop; Mono cannot abort it there when the test domain unloads.</summary>
    Public Sub [Stop]()
        If host Is Nothing Then Return
        host.Invoke(New MethodInvoker(AddressOf Application.ExitThread))
        loopThread.Join(5000)
    End Sub

    Private Sub Watch(ByVal sender As Object, ByVal e As EventArgs)
        seen.RemoveAll(Function(f) f.IsDisposed OrElse Not f.Visible)
        For Each form As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If seen.Contains(form) OrElse Not form.Visible Then Continue For
            If form.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                seen.Add(form)
                Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                Messages.Add(CStr(form.GetType().GetField("msgbox_text", flags).GetValue(form)))
                Dim buttons As Button() = form.GetType().GetField("buttons", flags).GetValue(form)
                Dim pressed As Boolean = False
                For Each b As Button In buttons
                    If b IsNot Nothing AndAlso (b.DialogResult = Answer OrElse b.Text = Answer.ToString()) Then b.PerformClick() : pressed = True : Exit For
                Next
                If Not pressed Then form.Close()
            ElseIf form.Modal AndAlso OnDialog IsNot Nothing Then
                seen.Add(form)
                OnDialog(form)
            End If
        Next
    End Sub
End Module

<CollectionDefinition("UI")>
Public Class UiCollection
    Implements ICollectionFixture(Of UiThread)
End Class

''' <summary>Every test class is in the collection "UI", so this ends the UI thread after the last test.</summary>
Public Class UiThread
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Stop()
    End Sub
End Class
