' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm (outside framework): the base form that initializes on load and checks its registered controls.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Forms

    Public Class BaseSubForm
        Inherits System.Windows.Forms.Form

        ''' <summary>The controls CheckGroup checks, in order; derived forms fill it in Initialize.</summary>
        Protected m_Controls As New List(Of IControlEx)
        ''' <summary>The result a sub form hands back to the form that opened it.</summary>
        Public retResult As String

        Protected Overrides Sub OnLoad(e As EventArgs)
            InitializeForm()
            Initialize()
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Control set-up; run on load (and again by a form itself), so the list starts empty.</summary>
        Protected Overridable Sub Initialize()
            m_Controls.Clear()
        End Sub

        ''' <summary>Form set-up; run on load before Initialize.</summary>
        Protected Overridable Sub InitializeForm()
        End Sub

        ''' <summary>The base check: a required text box left empty fails with message E0742019001.</summary>
        Protected Overridable Function CheckItem(argControl As IControlEx) As Boolean
            Dim edit As EditBase = TryCast(argControl, EditBase)
            If edit IsNot Nothing AndAlso edit.IsRequired AndAlso edit.Text.Length = 0 Then
                MessageBox.Show(MessageManger.GetMessage("E0742019001", edit.GuideText), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            Return True
        End Function

        ''' <summary>CheckItem over m_Controls in order; False at the first failure.</summary>
        Protected Function CheckGroup() As Boolean
            For Each item As IControlEx In m_Controls
                If Not CheckItem(item) Then Return False
            Next
            Return True
        End Function

        ''' <summary>The long job a WaitingForm runs for this form; switch tells which.</summary>
        Public Overridable Function ProcessWithWaitingForm(argWaitingForm As Global.jp.pelrora.LabelPrintClient.Z01I01V01.WaitingForm, switch As String) As Boolean
            Return True
        End Function
    End Class

End Namespace
