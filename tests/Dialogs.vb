''' <summary>
''' Answers modal dialogs as a user would: a timer on the UI thread (it ticks inside ShowDialog's
''' message loop) finds each form as it opens, records it, and acts on it with the answer queued
''' for its type. A message box is recorded by its text and answered with OK unless AnswerMessage says otherwise.
''' </summary>
Public Class Dialogs
    Implements IDisposable
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly answers As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly messageAnswers As New Queue(Of DialogResult)
    Private ReadOnly files As New Queue(Of String)

    ''' <summary>Each form seen, by its type name, and each message box by its message.</summary>
    Public ReadOnly Property Seen As New List(Of String)

    Public Sub New()
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public Function Answer(Of T As Form)(action As Action(Of T)) As Dialogs
        answers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(form) action(CType(form, T))))
        Return Me
    End Function

    ''' <summary>The next message box is answered with this button instead of OK.</summary>
    Public Function AnswerMessage(result As DialogResult) As Dialogs
        messageAnswers.Enqueue(result)
        Return Me
    End Function

    ''' <summary>The next file dialog gets this file name typed in and Open (or Save) clicked.</summary>
    Public Function AnswerFile(path As String) As Dialogs
        files.Enqueue(path)
        Return Me
    End Function

    Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild In AllControls(child)
                Yield grandChild
            Next
        Next
    End Function

    Private Sub Tick(sender As Object, e As EventArgs)
        ' A form hidden and shown again is a new dialog for the user.
        handled.RemoveWhere(Function(form) Not form.Visible)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not form.Visible OrElse handled.Contains(form) Then Continue For
            handled.Add(form)
            Dim answer = answers.FirstOrDefault(Function(a) a.Key.IsInstanceOfType(form))
            If answer.Key IsNot Nothing Then
                Seen.Add(form.GetType().Name)
                answers.Remove(answer)
                ' Run from the message loop, not inside Tick, so the dialogs it opens are answered too.
                Dim answered = form
                form.BeginInvoke(Sub() answer.Value.Invoke(answered))
            ElseIf form.GetType().Name = "DialogForm" AndAlso files.Count > 0 Then
                ' Mono's file dialog: its file name box and its Open or Save button, once it has them.
                Dim fileName = AllControls(form).OfType(Of ComboBox)().FirstOrDefault(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown)
                Dim accept = AllControls(form).OfType(Of Button)().FirstOrDefault(Function(button) button.Text.Replace("&", "") = "Open" OrElse button.Text.Replace("&", "") = "Save")
                If fileName Is Nothing OrElse accept Is Nothing Then
                    handled.Remove(form)
                    Continue For
                End If
                Seen.Add(form.Text)
                Dim path = files.Dequeue()
                form.BeginInvoke(Sub()
                                     fileName.Text = path
                                     accept.PerformClick()
                                 End Sub)
            ElseIf form.GetType().Name = "MessageBoxForm" Then
                Seen.Add(MessageText(form))
                form.DialogResult = If(messageAnswers.Count > 0, messageAnswers.Dequeue(), DialogResult.OK)
            Else
                Seen.Add(form.GetType().Name)
            End If
        Next
    End Sub

    ''' <summary>Mono's message box keeps its message in a private field.</summary>
    Private Shared Function MessageText(form As Form) As String
        Dim field = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, form.Text, CStr(field.GetValue(form)))
    End Function

    ''' <summary>Lets the window and modeless forms run until the condition holds (ten seconds at most).</summary>
    Public Shared Sub WaitUntil(condition As Func(Of Boolean))
        Dim deadline = Date.Now.AddSeconds(10)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
