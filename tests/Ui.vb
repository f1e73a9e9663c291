Imports System.Linq
Imports System.Reflection

''' <summary>
''' Answers the dialogs that the add-in opens while a test runs: each expected form is handed to
''' its answer once it shows; every message box is recorded in Messages and closed.
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly Handled As New HashSet(Of Form)
    Private ReadOnly Seen As New HashSet(Of Form)
    <ThreadStatic> Private Ticker As Timer

    Public Sub Expect(Of T As Form)(ByVal answer As Action(Of T))
        Answers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) answer(CType(f, T))))
        Start()
    End Sub

    Public Sub Start()
        If Ticker Is Nothing Then
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
            Ticker = New Timer With {.Interval = 50}
            AddHandler Ticker.Tick, AddressOf Tick
            Ticker.Start()
        End If
    End Sub

    Public Sub Reset()
        Messages.Clear()
        Answers.Clear()
    End Sub

    ''' <summary>
    ''' Disposes the forms the add-in left undisposed, as Mono's finalizer of a form can fail once
    ''' its fonts are gone.
    ''' </summary>
    Public Sub DisposeForms()
        For Each f As Form In Seen.Union(Application.OpenForms.Cast(Of Form)()).ToList()
            If Not f.IsDisposed Then f.Dispose()
        Next
        Seen.Clear()
        Handled.Clear()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Seen.Add(f)
            If Handled.Contains(f) OrElse Not f.Visible Then Continue For
            Dim answer As KeyValuePair(Of Type, Action(Of Form)) = Answers.FirstOrDefault(Function(a) a.Key.IsInstanceOfType(f))
            ' A form is answered once it has loaded, as Load may pump messages before it is done.
            Dim loaded As Boolean = CBool(GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
            If answer.Key IsNot Nothing Then
                If Not loaded Then Continue For
                Handled.Add(f)
                Answers.Remove(answer)
                ' Runs after this tick, so that a dialog the answer opens gets its own ticks.
                f.BeginInvoke(answer.Value, f)
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Handled.Add(f)
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = DialogResult.OK
            ElseIf f.Modal AndAlso loaded Then
                Handled.Add(f)
                Messages.Add("unexpected " & f.GetType().Name)
                f.Close()
            End If
        Next
    End Sub
End Module
