Imports System.Reflection

''' <summary>
''' Drives modal screens and message boxes from a test: each window that opens while Start runs
''' is handed, in order, to the next answer, which reads it and closes it.
''' </summary>
Module ScreenDriver

    Sub Drive(Start As Action, ParamArray Answers As Action(Of Form)())
        Dim Pending As New Queue(Of Action(Of Form))(Answers)
        Dim Known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim Ticker As New Timer With {.Interval = 100}
        Dim Failure As Exception = Nothing
        AddHandler Ticker.Tick, Sub()
                                    Dim Opened = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso Not Known.Contains(f))
                                    If Opened Is Nothing OrElse Pending.Count = 0 Then Exit Sub
                                    Known.Add(Opened)
                                    ' Posted, so the tick ends and the timer goes on while the answer
                                    ' waits in a window of its own.
                                    ' An answer that fails closes its window, so the test ends with
                                    ' the failure instead of waiting on the window.
                                    Dim Reply = Pending.Dequeue()
                                    Opened.BeginInvoke(Sub()
                                                           Try
                                                               Reply(Opened)
                                                           Catch ex As Exception
                                                               Failure = ex
                                                               Opened.Close()
                                                           End Try
                                                       End Sub)
                                End Sub
        Ticker.Start()
        Try
            Start()
        Finally
            Ticker.Dispose()
        End Try
        If Failure IsNot Nothing Then Throw New Exception("An answer failed", Failure)
        Assert.Empty(Pending)
    End Sub

    ''' <summary>
    ''' All text a message box holds, caption and message.
    ''' </summary>
    Function MessageText(Box As Form) As String
        Return Box.Text & " " & String.Join(" ", Box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).
            Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(Box))))
    End Function

    ''' <summary>
    ''' Closes a message box with the given answer.
    ''' </summary>
    Function Answer(Result As DialogResult, Optional Seen As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(Box)
                   If Seen IsNot Nothing Then Seen.Add(MessageText(Box))
                   Box.DialogResult = Result
               End Sub
    End Function

    ''' <summary>
    ''' Types a path into Mono's save dialog, a managed form whose owner is the SaveFileDialog,
    ''' and accepts it with its Save button.
    ''' </summary>
    Function SaveAs(FileName As String) As Action(Of Form)
        Const Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Return Sub(Dialog)
                   Dim Owner = Dialog.GetType().GetField("owner", Flags).GetValue(Dialog)
                   DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(Owner), ComboBox).Text = FileName
                   Dialog.AcceptButton.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' A copy of the test file, so a save in place leaves the original alone.
    ''' </summary>
    Function CopyOfData(Optional Name As String = "talbot3x15.rid") As String
        Dim Source = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(ScreenDriver).Assembly.CodeBase).LocalPath), "data", Name)
        Dim Target = IO.Path.Combine(IO.Path.GetTempPath(), "screentests.rid")
        IO.File.Copy(Source, Target, True)
        Return Target
    End Function

End Module
