''' <summary>
''' The caller's part of the shipping-label dialog, as the product's other screens play it:
''' ShowLabelDialog.exe member group user reportCode [/reprint | /update | /test machineId]
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        If Not SystemContext.Initialize() Then Return
        SystemContext.ComMemberID = args(0)
        SystemContext.LoginGroupID = args(1)
        SystemContext.LoginUserID = args(2)
        Dim comPrintNo As String = args(3)
        Dim switch As String = If(args.Length > 4, args(4), String.Empty)

        If switch = "/test" Then
            Call New LabelPrintService(Byd.Connection.DataAccess.GetInstance()).TestPrint(args(5), comPrintNo, "0")
            Return
        End If

        Dim conditions As New List(Of String) From {
            "T070DpcPlnTrxHer_1.login_user_id = " & SqlHelper.GetSqlCharForString(args(2)),
            "T070DpcPlnTrxHer_1.print_no = " & SqlHelper.GetSqlCharForString(comPrintNo)}
        ' A reprint offers printed rows only, as the product's own reprint list does.
        If switch = "/reprint" Then conditions.Add("T070DpcPlnTrxHer_3.okuriprint_ymd is not null")
        Dim data As DataTable = Nothing
        If Not EntT070DpcPlnTrxHer.SelectTransactionData(data, conditions.ToArray()) Then
            MessageBox.Show("No plan rows for " & args(2) & " / " & comPrintNo)
            Return
        End If

        Using form As New ShippingLabelPrintForm
            form.PrintData = data
            form.ComPrintNo = comPrintNo
            form.ReportName = comPrintNo
            form.RePrint = (switch = "/reprint")
            If switch = "/update" Then
                Console.WriteLine("UpdateTsuisekiNo: " & form.UpdateTsuisekiNo())
            Else
                form.ShowDialog()
            End If
        End Using
    End Sub

End Module
