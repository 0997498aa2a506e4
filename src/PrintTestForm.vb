' Runs a label-print test form: Main prepares the shared SystemContext, optionally fills it from
' the command line, then shows the form. When the button is clicked, the form validates its
' inputs, writes the entered IDs into SystemContext, runs a LabelPrintService print and previews
' its report if one was produced.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

Friend Class PrintTestForm
    Inherits BaseSubForm


    Public Shared Sub Main()
        ' If Initialize does not return True, nothing runs, not even the form.
        If SystemContext.Initialize = True Then
            Dim args() As String
            args = System.Environment.GetCommandLineArgs

            ' GetCommandLineArgs puts the program path at index 0, so four user arguments give a
            ' length of 5; with fewer, none are copied and Password keeps its prior value.
            If args.Length >= 5 Then
                SystemContext.ComMemberID = args(1)
                SystemContext.LoginGroupID = args(2)
                SystemContext.LoginUserID = args(3)
                SystemContext.Password = args(4)
            End If
            System.Windows.Forms.Application.Run(New PrintTestForm)
        End If
    End Sub

    Private accessor As DataAccess

    Public Sub New()

        InitializeComponent()
        accessor = DataAccess.GetInstance()
    End Sub

    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        m_Controls.Add(Me.ComMemberIDText)
        m_Controls.Add(Me.PCIDText)
        m_Controls.Add(Me.LoginGroupIDText)
        m_Controls.Add(Me.LoginUserIDText)
        m_Controls.Add(Me.TestDataCreateCommand)
    End Sub

    Protected Overrides Function CheckItem(ByVal argControl As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.IControlEx) As Boolean
        Dim blnRet = True
        ' The base check runs first; the required-field check runs only if it passes.
        If MyBase.CheckItem(argControl) = False Then
            blnRet = False
        Else
            If TypeOf argControl Is EditBase Then
                Dim edit As EditBase = DirectCast(argControl, EditBase)
                ' Text made only of spaces counts as empty, so "  " fails a required field.
                If edit.IsRequired = True AndAlso String.IsNullOrEmpty(edit.Text.Trim) = True Then
                    Dim strMSG = MessageManger.GetMessage("E0742019001", edit.GuideText)
                    MessageBox.Show(strMSG, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    blnRet = False
                End If
            End If

            If blnRet Then

                ' Every case is empty, so these controls get no check beyond the required one.
                Select Case argControl.Id
                    Case ComMemberIDText.Id   '会員ID
                    Case PCIDText.Id  'PCID
                    Case LoginGroupIDText.Id  'ログイングループID
                    Case LoginUserIDText.Id  'ログインユーザID
                End Select

            End If
        End If
        Return blnRet
    End Function

    Private Sub TestDataCreateCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestDataCreateCommand.Click
        ' A failed check returns before any SystemContext value changes.
        If CheckGroup() = False Then
            Exit Sub
        End If

        SystemContext.ComMemberID = Me.ComMemberIDText.Text.Trim

        ' A blank PC ID leaves the ComPcID value from before in place.
        If String.IsNullOrEmpty(Me.PCIDText.Text.Trim) = False Then
            SystemContext.ComPcID = Me.PCIDText.Text.Trim
        End If


        If String.IsNullOrEmpty(Me.LoginGroupIDText.Text.Trim) = False Then
            SystemContext.LoginGroupID = Me.LoginGroupIDText.Text.Trim
        Else
            ' A blank group ID is stored as a single space, not an empty string.
            SystemContext.LoginGroupID = " "
        End If


        SystemContext.LoginUserID = Me.LoginUserIDText.Text.Trim

        Dim service As New LabelPrintService(accessor)

        ' The preview opens only if print returns True and a report exists.
        If service.print(False, Nothing, False) AndAlso service._report IsNot Nothing Then
            PrintPreviewForm.ShowViewer(service._report)
        End If
    End Sub

End Class
