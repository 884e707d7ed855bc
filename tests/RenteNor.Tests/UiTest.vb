Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: each gets its own ApplicationData and working folder, and Answering answers
''' the program's modal dialogs from a timer that ticks inside their modal loops (see
''' ../shared/NOTES.md on Mono).
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "rentenor-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' What each answered dialog said, in order: a message box's message, else the dialog's title.
    ''' </summary>
    Protected ReadOnly Seen As New List(Of String)

    Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        Environment.CurrentDirectory = Folder
        Numbering.Reset()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Runs the action, giving the dialogs it opens the replies in order; a dialog left with no
    ''' reply is closed.
    ''' </summary>
    Protected Sub Answering(action As Action, ParamArray replies() As Action(Of Form))
        Dim pending As New Queue(Of Action(Of Form))(replies)
        Dim handled As New HashSet(Of Form)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f))
                                   If dialog Is Nothing Then Return
                                   handled.Add(dialog)
                                   Dim message = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   Seen.Add(If(message Is Nothing, dialog.Text, CStr(message.GetValue(dialog))))
                                   If pending.Count > 0 Then pending.Dequeue()(dialog) Else dialog.Close()
                               End Sub
            t.Start()
            action()
        End Using
        Assert.Empty(pending)
    End Sub

    Protected Shared Function Controls(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) Controls(Of T)(c).Concat(If(TypeOf c Is T, {DirectCast(c, T)}, {})))
    End Function

    Protected Shared Function Click(button As String) As Action(Of Form)
        Return Sub(f) Controls(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Function

    ''' <summary>
    ''' Types into the dialog's text box (an InputBox), then clicks OK.
    ''' </summary>
    Protected Shared Function Type(text As String) As Action(Of Form)
        Return Sub(f)
                   Controls(Of TextBox)(f).Single().Text = text
                   Click("OK")(f)
               End Sub
    End Function

    ''' <summary>
    ''' Chooses a file name or a colour in the file or colour dialog behind Mono's dialog form.
    ''' </summary>
    Protected Function Pick(choice As Object) As Action(Of Form)
        Return Sub(f)
                   Dim dialog = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                   If TypeOf dialog Is FileDialog Then
                       DirectCast(dialog, FileDialog).FileName = Path.Combine(Folder, CStr(choice))
                       ' Else closing the form counts as Cancel.
                       GetType(FileDialog).GetField("disable_form_closed_event", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(dialog, True)
                   Else
                       DirectCast(dialog, ColorDialog).Color = DirectCast(choice, Color)
                   End If
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>
    ''' Starts as the program does with a stored trial: the licence window opens MainForm.
    ''' </summary>
    Protected Function StartMain(Optional trialMinutes As Integer = 10080) As MainForm
        Assert.True(ModuleLicense.CreateTrial(trialMinutes))
        Return OpenMain()
    End Function

    Protected Function OpenMain() As MainForm
        Answering(Sub()
                      Global.RenteNor.My.MyProject.Forms.LicenseForm.Show()
                      Application.DoEvents()
                  End Sub, Click("OK"))
        Return Application.OpenForms.OfType(Of MainForm)().Single()
    End Function

    ''' <summary>
    ''' Raises a control's event as the user's input would, through its protected On method.
    ''' </summary>
    Protected Shared Sub Raise(target As Control, onMethod As String, e As EventArgs)
        target.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

End Class
