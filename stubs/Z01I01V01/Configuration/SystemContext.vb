' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext (outside framework):
' the process-wide login context and the settings loaded from Configuration\Settings.XML.
Imports System.IO
Imports System.Xml.Serialization

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

    Public NotInheritable Class SystemContext

        Public Const SettingsPath As String = "Configuration\Settings.XML"

        Public Shared Property ComMemberID As String = String.Empty
        Public Shared Property ComPcID As String = String.Empty
        Public Shared Property LoginGroupID As String = String.Empty
        Public Shared Property LoginUserID As String = String.Empty
        Public Shared Property Password As String = String.Empty

        Private Shared _sysInfo As SystemInfo

        Public Shared ReadOnly Property SysInfo As SystemInfo
            Get
                Return _sysInfo
            End Get
        End Property

        ''' <summary>The machine's key for its rows in the print work table.</summary>
        Public Shared ReadOnly Property MachineId As String
            Get
                If _sysInfo Is Nothing OrElse String.IsNullOrEmpty(_sysInfo.MachineId) Then Return Environment.MachineName
                Return _sysInfo.MachineId
            End Get
        End Property

        ''' <summary>The full path of a path given relative to the program's folder.</summary>
        Public Shared Function GetPath(relativePath As String) As String
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, relativePath.Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        ''' <summary>Loads the shipped settings; False when they cannot be read.</summary>
        Public Shared Function Initialize() As Boolean
            Try
                Using reader As New StreamReader(GetPath(SettingsPath))
                    _sysInfo = CType(New XmlSerializer(GetType(SystemInfo)).Deserialize(reader), SystemInfo)
                End Using
                ComPcID = _sysInfo.ComPcID
                Return True
            Catch ex As Exception
                MessageBox.Show(ex.Message, SettingsPath, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        Public Shared Sub SaveSettings(info As SystemInfo, path As String)
            Using writer As New StreamWriter(GetPath(path))
                Call New XmlSerializer(GetType(SystemInfo)).Serialize(writer, info)
            End Using
        End Sub

    End Class

    ''' <summary>The settings of Configuration\Settings.XML.</summary>
    Public Class SystemInfo
        ''' <summary>0: the local file database (Access dialect, here SQLite); 1: SQL Server.</summary>
        Public Property SQLType As Integer
        ''' <summary>The six re-print detail flags ("0"/"1").</summary>
        Public Property PrintControl As String = "000000"
        Public Property ComPcID As String = String.Empty
        Public Property MachineId As String = String.Empty
        Public Property DatabaseFile As String = String.Empty
        Public Property SchemaFile As String = String.Empty
        Public Property MessageFile As String = String.Empty
        Public Property LogFile As String = String.Empty
        Public Property SpoolFolder As String = String.Empty
        ''' <summary>The tracking-number center stand-in's own SQLite file.</summary>
        Public Property CenterStore As String = "Center\center.db"
        ''' <summary>How many numbers the center stand-in grants per range.</summary>
        Public Property CenterRangeSize As Integer = 100
        <XmlArrayItem("Printer")>
        Public Property Printers As New List(Of PrinterInfo)
    End Class

    ''' <summary>A printer known to the printer stand-in, with its trays in PaperSources order.</summary>
    Public Class PrinterInfo
        Public Property Name As String = String.Empty
        <XmlArrayItem("Tray")>
        Public Property Trays As New List(Of String)
    End Class

End Namespace
