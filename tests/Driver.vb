Imports System.Reflection

''' <summary>
''' Runs the program as a user does: Sub Main on the test thread, with a timer that acts on each
''' window as it comes to the top. Message boxes are answered Yes/OK (No when AnswerNo is set) and
''' their texts kept in Messages.
''' </summary>
Public Class Driver

    Public Shared ReadOnly AppPath As String = Application.StartupPath
    Private Shared ReadOnly SeedPath As String = Path.Combine(AppPath, "SEED")

    Private ReadOnly mSteps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    Public ReadOnly Messages As New List(Of String)
    Public AnswerNo As Boolean
    Private ReadOnly mBusy As New List(Of Form)
    Public TimedOut As Boolean
    Public Failure As Exception

    ''' <summary>
    ''' Puts the seed settings and data back and removes the screen definition and outputs.
    ''' </summary>
    Public Shared Sub Reset()
        For Each strDir In {"INI", "DATA"}
            If Not Directory.Exists(Path.Combine(SeedPath, strDir)) Then
                Directory.CreateDirectory(Path.Combine(SeedPath, strDir))
                For Each f In Directory.GetFiles(Path.Combine(AppPath, strDir))
                    File.Copy(f, Path.Combine(SeedPath, strDir, Path.GetFileName(f)))
                Next
            End If
            Directory.Delete(Path.Combine(AppPath, strDir), True)
            Directory.CreateDirectory(Path.Combine(AppPath, strDir))
            For Each f In Directory.GetFiles(Path.Combine(SeedPath, strDir))
                File.Copy(f, Path.Combine(AppPath, strDir, Path.GetFileName(f)))
            Next
        Next
        If Directory.Exists(Path.Combine(AppPath, "PRINTER")) Then Directory.Delete(Path.Combine(AppPath, "PRINTER"), True)
    End Sub

    ''' <summary>
    ''' Adds a step for the next window of type T; it runs once such a window is on top.
    ''' </summary>
    Public Function [On](Of T As Form)(ByVal act As Action(Of T)) As Driver
        mSteps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(CType(f, T))))
        Return Me
    End Function

    ''' <summary>
    ''' Runs the program until it ends (or 90 seconds pass).
    ''' </summary>
    Public Sub Run()
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Dim tmr As New Timer With {.Interval = 50}
        Dim blnBusy As Boolean
        AddHandler tmr.Tick, Sub()
                                 If blnBusy Then Exit Sub
                                 blnBusy = True
                                 Try
                                     If sw.Elapsed.TotalSeconds > 90 Then
                                         TimedOut = True
                                         tmr.Stop()
                                         For Each f In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                                             f.Close()
                                         Next
                                         Exit Sub
                                     End If
                                     Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible)
                                     If top Is Nothing Then Exit Sub
                                     If top.GetType().Name = "MessageBoxForm" Then
                                         Messages.Add(CStr(top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(top)))
                                         Dim want = If(AnswerNo, DialogResult.No, DialogResult.Yes)
                                         Dim btn = top.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = want)
                                         If btn Is Nothing Then btn = top.Controls.OfType(Of Button).First()
                                         btn.PerformClick()
                                     ElseIf mSteps.Count > 0 AndAlso Not mBusy.Contains(top) AndAlso mSteps.Peek().Key.IsInstanceOfType(top) Then
                                         ' Run outside the tick, so the dialogs the step opens are answered too; a
                                         ' window whose step is still running takes no other step.
                                         Dim act = mSteps.Dequeue().Value
                                         mBusy.Add(top)
                                         top.BeginInvoke(New Action(Sub()
                                                                        Try
                                                                            act(top)
                                                                        Catch ex As Exception
                                                                            If Failure Is Nothing Then Failure = ex
                                                                        Finally
                                                                            mBusy.Remove(top)
                                                                        End Try
                                                                    End Sub))
                                     End If
                                 Catch ex As Exception
                                     If Failure Is Nothing Then Failure = ex
                                 Finally
                                     blnBusy = False
                                 End Try
                             End Sub
        tmr.Start()
        ModSK5104BA_Main.Main()
        tmr.Stop()
        ' The dialogs the run left are finalized here, not in the middle of the next run.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        tmr.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("step failed", Failure)
        Assert.False(TimedOut, "the program did not end; steps left: " & mSteps.Count)
        Assert.Equal(0, mSteps.Count)
    End Sub

    ''' <summary>
    ''' Ticks the listed codes in a picker and presses OK.
    ''' </summary>
    Public Shared Sub Pick(ByVal frm As Form, ByVal ParamArray intCd() As Integer)
        Dim clb = frm.Controls.OfType(Of CheckedListBox)().First()
        For i As Integer = 0 To clb.Items.Count - 1
            clb.SetItemChecked(i, intCd.Contains(CInt(Left(CStr(clb.Items(i)), 5))))
        Next
        frm.AcceptButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Fills the range dialog as a user would and presses F12: stores, departments (none = all),
    ''' base date, rank and the three radio choices.
    ''' </summary>
    Public Function Analyse(ByVal intStores() As Integer, ByVal strDate As String, ByVal intRank As Integer,
                            ByVal intRbn1 As Integer, ByVal intRbn2 As Integer, ByVal intRbn3 As Integer) As Driver
        [On](Of Frm店舗選択)(Sub(f) Pick(f, intStores))
        Return [On](Of Frmプリント範囲)(Sub(f)
                                         f.txt日付From.Text = strDate
                                         f.txtレポートFrom.Text = CStr(intRank)
                                         Dim rbn() As RadioButton = {f.rbn1_1, f.rbn1_2, f.rbn1_3, f.rbn2_1, f.rbn2_2, f.rbn2_3, f.rbn3_1, f.rbn3_2}
                                         rbn(intRbn1 - 1).Checked = True
                                         rbn(intRbn2 + 2).Checked = True
                                         rbn(intRbn3 + 5).Checked = True
                                         f.CntFP.cntFkey_Down_Chk(12)
                                     End Sub)
    End Function

End Class
