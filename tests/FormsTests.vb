Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>The program's start-position and test-print forms (run under Xvfb).</summary>
Public Class FormsTests

    <Fact>
    Public Sub GetSkipLabels_OffersPositionsOneToN_AndReturnsTheChosenKeyOnOk()
        Using form As New StartPositionForm
            Dim offered As New List(Of String)
            ' GetSkipLabels shows the form modally and blocks, so the action that reads the list
            ' and clicks OK is queued before the call and runs from the timer inside the modal
            ' loop.
            DialogDriver.WhenShown(Of StartPositionForm)(
                Sub(f)
                    For Each item In f.cmbSkipLabels.Items
                        offered.Add(f.cmbSkipLabels.GetItemText(item))
                    Next
                    f.cmbSkipLabels.SelectedIndex = 3
                    f.cmdOk.PerformClick()
                End Sub)

            ' With 5 labels the list offers 1 to 5; index 3 shows 4 but the call returns 3, so the
            ' result is the item's key, not its text.
            Dim result As Integer = form.GetSkipLabels(5, 1)

            Assert.Equal({"1", "2", "3", "4", "5"}, offered)
            Assert.Equal(3, result)
        End Using
    End Sub

    <Fact>
    Public Sub GetSkipLabels_ReturnsTheCallersValueOnCancel()
        Using form As New StartPositionForm
            DialogDriver.WhenShown(Of StartPositionForm)(
                Sub(f)
                    f.cmbSkipLabels.SelectedIndex = 4
                    f.cmdCancel.PerformClick()
                End Sub)

            ' Cancel throws away the chosen index 4 and hands back the 2 passed in.
            Assert.Equal(2, form.GetSkipLabels(6, 2))
        End Using
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("   ")>
    Public Sub PrintTest_BlankMemberId_ShowsTheRequiredMessageAndStops(memberId As String)
        SystemContext.Initialize()
        ' This value shows that a blank member ID leaves the context unchanged.
        SystemContext.ComMemberID = "M-BEFORE"
        Using form As New PrintTestForm, driver As New DialogDriver
            form.Show()
            form.Controls("ComMemberIDText").Text = memberId
            form.Controls("LoginUserIDText").Text = "U0001"

            DirectCast(form.Controls("TestDataCreateCommand"), Button).PerformClick()

            Assert.Equal({"会員IDを入力してください。"}, driver.Messages)
            Assert.Equal("M-BEFORE", SystemContext.ComMemberID)
        End Using
    End Sub

End Class
