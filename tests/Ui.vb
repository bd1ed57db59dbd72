Imports System.Reflection
Imports Npgsql
Imports Xunit

''' <summary>
''' Runs SK5104 from its own entry point in an application domain of its own (the program keeps its
''' state in modules), and plays a user's steps on its screens from a timer on the UI thread.
''' </summary>
Public Class Ui

    Public Const Db As String = "Host=127.0.0.1;Port=54329;Database=sk5104;Username=sk5104;Password=sk5104"

    Private Shared ReadOnly mSteps As New Queue(Of Func(Of Boolean))
    Private Shared mTimer As Timer
    Private Shared mError As String
    Private Shared mWaited As Date

    ''' <summary>
    ''' Runs scenario (a Shared Sub that queues steps, then calls Start) in a process of its own, in
    ''' the program folder given (by default this one); returns what it printed, and fails with it
    ''' unless the scenario went through and the process exited with 0 (or, ending, the program ended
    ''' by itself).
    ''' </summary>
    Public Shared Function Run(scenario As Action, Optional folder As String = Nothing, Optional ending As Boolean = False) As String
        Dim info As New ProcessStartInfo("mono", "Tests.exe " & scenario.Method.DeclaringType.FullName & " " & scenario.Method.Name) With {
            .WorkingDirectory = If(folder, AppDomain.CurrentDomain.BaseDirectory), .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(info)
            Dim out = p.StandardOutput.ReadToEndAsync, err = p.StandardError.ReadToEndAsync
            If Not p.WaitForExit(180000) Then p.Kill()
            Dim text = out.Result & err.Result
            If Not (ending OrElse text.Contains("SCENARIO OK") AndAlso p.ExitCode = 0) Then Throw New Xunit.Sdk.XunitException(text)
            Return text
        End Using
    End Function

    ''' <summary>A scenario's process: runs the Shared Sub named by the arguments, then ends as the program does.</summary>
    Public Shared Sub Main(args As String())
        Type.GetType(args(0)).GetMethod(args(1), BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
        Console.WriteLine(If(mError, "SCENARIO OK"))
        Console.Out.Flush()
    End Sub

    ''' <summary>Starts the program as its exe does, and plays the queued steps.</summary>
    Public Shared Sub Start()
        mTimer = New Timer With {.Interval = 50}
        AddHandler mTimer.Tick, AddressOf Tick
        mWaited = Now
        mTimer.Start()
        Try
            GetType(ModSK5104_Main).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        Catch ex As Exception
            If mError Is Nothing Then mError = ex.ToString
        End Try
        mTimer.Stop()
        If mError Is Nothing AndAlso mSteps.Count > 0 Then mError = mSteps.Count & " steps were not reached"
    End Sub

    Private Shared Sub Tick(sender As Object, e As EventArgs)
        If mError IsNot Nothing Then
            For Each f In Application.OpenForms.Cast(Of Form).Reverse.ToList
                f.Enabled = True
                f.Close()
            Next
        End If
        If mError IsNot Nothing OrElse mSteps.Count = 0 Then Return
        ' a pause between steps lets a closed screen's modal loop end before the next input
        If (Now - mWaited).TotalSeconds < 0.3 Then Return
        Try
            If mSteps.Peek()() Then
                mSteps.Dequeue()
                mWaited = Now
            ElseIf (Now - mWaited).TotalSeconds > 120 Then
                Throw New TimeoutException("step " & mSteps.Count & " from the end never came")
            End If
        Catch ex As Exception
            mError = ex.ToString
        End Try
    End Sub

    ''' <summary>The open form of type T when it is the topmost one shown, else Nothing.</summary>
    Private Shared Function Top(Of T As Form)() As T
        Dim forms = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
        If forms.Count = 0 Then Return Nothing
        Return TryCast(forms.Last, T)
    End Function

    ''' <summary>Waits for screen T on top, then does action with it (posted, as a user's input is).</summary>
    Public Shared Sub [On](Of T As Form)(action As Action(Of T))
        mSteps.Enqueue(Function()
                           Dim f = Top(Of T)()
                           If f Is Nothing OrElse Not f.IsHandleCreated Then Return False
                           f.BeginInvoke(New MethodInvoker(Sub()
                                                               Try
                                                                   action(f)
                                                               Catch ex As Exception
                                                                   If mError Is Nothing Then mError = ex.ToString
                                                               End Try
                                                           End Sub))
                           Return True
                       End Function)
    End Sub

    ''' <summary>Waits for a message box, checks its text and answers it.</summary>
    Public Shared Sub Msg(expected As String)
        mSteps.Enqueue(Function()
                           Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.GetType.Name = "MessageBoxForm")
                           If f Is Nothing Then Return False
                           Dim text = CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                           Console.WriteLine(text)
                           Assert.Contains(expected, text)
                           f.Close()
                           Return True
                       End Function)
    End Sub

    ''' <summary>Waits for the save dialog and saves under the given file name (Nothing: cancels).</summary>
    Public Shared Sub Save(file As String)
        mSteps.Enqueue(Function()
                           Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.GetType.Name = "DialogForm")
                           If f Is Nothing Then Return False
                           Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
                           Dim dlg = f.GetType.GetField("owner", flags).GetValue(f)
                           If file Is Nothing Then
                               f.CancelButton.PerformClick()
                               Return True
                           End If
                           CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = file
                           f.AcceptButton.PerformClick()
                           Return True
                       End Function)
    End Sub

    ''' <summary>A function key pressed on a screen (through its KeyDown, as KeyPreview hands it).</summary>
    Public Shared Sub Key(f As Form, k As Keys)
        f.GetType.GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(k)})
    End Sub

    ''' <summary>A click on a row of a sheet (on its first column).</summary>
    Public Shared Sub Click(sheet As Control, row As Integer)
        Dim f = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim x = CInt(sheet.GetType.GetMethod("ColX", f).Invoke(sheet, {0})) + 2
        Dim y = CInt(sheet.GetType.GetMethod("RowY", f).Invoke(sheet, {row})) + 2
        sheet.GetType.GetMethod("OnMouseDown", f).Invoke(sheet, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>Runs SQL against the local database (test data).</summary>
    Public Shared Sub Sql(text As String)
        Using cn As New NpgsqlConnection(Db)
            cn.Open()
            Using cmd As New NpgsqlCommand(text, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
