' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.MessageManger (outside framework): message texts by id from the
' message file (SysInfo.MessageFile: <Messages><Message Id="...">text with {0}</Message></Messages>).
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class MessageManger
        Private Shared m_Messages As Dictionary(Of String, String)

        ''' <summary>The text of the message id with the arguments put in; the id itself when the file lacks it.</summary>
        Public Shared Function GetMessage(messageId As String, ParamArray args As String()) As String
            If m_Messages Is Nothing Then
                Dim doc As New Xml.XmlDocument
                doc.Load(SystemContext.GetPath(SystemContext.SysInfo.MessageFile))
                m_Messages = New Dictionary(Of String, String)
                For Each node As Xml.XmlElement In doc.SelectNodes("/Messages/Message")
                    m_Messages(node.GetAttribute("Id")) = node.InnerText
                Next
            End If
            Dim text As String = Nothing
            If Not m_Messages.TryGetValue(messageId, text) Then Return messageId
            Return String.Format(text, args)
        End Function
    End Class

End Namespace
