' Test helper: drives modal windows from a test on its own thread. A WinForms timer ticks inside the
' modal loop (ShowDialog, MessageBox.Show), finds the window and acts on it.
Imports System.Reflection

Friend NotInheritable Class DialogDriver
    Implements IDisposable

    ''' <summary>The texts of the message boxes answered, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly m_Timer As New Timer With {.Interval = 50}
    Private ReadOnly m_Answered As New HashSet(Of Form)
    Private ReadOnly m_AnswerNo As Boolean

    ''' <summary>Answers every message box shown while this lives with its first button (OK / Yes), or with answerNo its
    ''' last (OK / No), recording its text.</summary>
    Public Sub New(Optional answerNo As Boolean = False)
        m_AnswerNo = answerNo
        AddHandler m_Timer.Tick, AddressOf AnswerMessageBoxes
        m_Timer.Start()
    End Sub

    ''' <summary>Runs the action once a form of type T is shown.</summary>
    Public Shared Sub WhenShown(Of T As Form)(action As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                If form Is Nothing Then Return
                timer.Dispose()
                action(form)
            End Sub
        timer.Start()
    End Sub

    ' Mono's message box is a Form (MessageBox+MessageBoxForm) keeping its text and buttons in fields.
    Private Sub AnswerMessageBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm").ToList()
            If Not m_Answered.Add(box) Then Continue For
            Messages.Add(CStr(Field(box, "msgbox_text")))
            Dim buttons = DirectCast(Field(box, "buttons"), Button()).Where(Function(b) b IsNot Nothing)
            Call If(m_AnswerNo, buttons.Last(), buttons.First()).PerformClick()
        Next
    End Sub

    Private Shared Function Field(box As Form, name As String) As Object
        Return box.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class
