' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.WaitingForm (outside framework): a small modal window that runs the owner's
' ProcessWithWaitingForm once it is shown, shows SetMessage's text, closes when done and rethrows the job's exception from ShowDialog.
Imports System.Runtime.ExceptionServices
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01

    Public Class WaitingForm
        Inherits System.Windows.Forms.Form

        Private ReadOnly m_Owner As BaseSubForm
        Private ReadOnly m_Switch As String
        Private ReadOnly m_Message As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        Private m_Error As ExceptionDispatchInfo

        Public Sub New(owner As BaseSubForm, switch As String)
            m_Owner = owner
            m_Switch = switch
            Text = "処理中"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 90)
            m_Message.Text = "処理中です。しばらくお待ちください。"
            Controls.Add(m_Message)
        End Sub

        ''' <summary>Shows the progress text at once (the job runs on this window's thread).</summary>
        Public Sub SetMessage(message As String)
            m_Message.Text = message
            m_Message.Refresh()
        End Sub

        ''' <summary>Shows the window modally while the job runs; an exception of the job is thrown here.</summary>
        Public Shadows Function ShowDialog() As DialogResult
            Dim result As DialogResult = MyBase.ShowDialog()
            If m_Error IsNot Nothing Then m_Error.Throw()
            Return result
        End Function

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            Refresh()
            Try
                m_Owner.ProcessWithWaitingForm(Me, m_Switch)
            Catch ex As Exception
                m_Error = ExceptionDispatchInfo.Capture(ex)
            End Try
            Close()
        End Sub
    End Class

End Namespace
