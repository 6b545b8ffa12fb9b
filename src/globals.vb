''' <summary>
''' Keeps app-wide values in a module and a settings class whose public fields cover the serial
''' port, packet framing and terminal display. Save writes every public field of the instance as
''' XML. Load reads such a file into a new settings object and gives it back to the caller, or
''' returns Nothing after showing an error box.
''' </summary>
Module globals
    Public is_beta As Boolean = False
    Public UniqueFormat As String = "yyMMddHHmmss"
    Public Default_WrapAfter As Integer = 30
End Module

''' <summary>
''' Every public field here goes into the XML, so adding or renaming one changes the file format.
''' </summary>
Public Class settings
    'Port Settings
    Public comport As String = "COM1"
    Public baudrate As Integer = 115200
    Public databits As Integer = 8
    Public parity As System.IO.Ports.Parity = IO.Ports.Parity.None
    Public stopbits As System.IO.Ports.StopBits = IO.Ports.StopBits.One
    Public handshake As System.IO.Ports.Handshake = IO.Ports.Handshake.None
    ''' <summary>
    ''' Reads and writes wait without limit.
    ''' </summary>
    Public readtimeout As Integer = IO.Ports.SerialPort.InfiniteTimeout
    Public writetimeout As Integer = IO.Ports.SerialPort.InfiniteTimeout
    Public readbuffersize As Integer = 4096
    Public writebuffersize As Integer = 2048

    'Packet Settings
    Public packetmode As String = "ASC"
    Public appendCR As Boolean = False
    Public appendLF As Boolean = False

    'Terminal Settings
    Public TerminalBackColor As Integer = Drawing.Color.Black.ToArgb
    Public TerminalForeColor As Integer = Drawing.Color.Lime.ToArgb
    Public TerminalSystemColor As Integer = Drawing.Color.Orange.ToArgb
    Public TerminalErrorColor As Integer = Drawing.Color.Red.ToArgb
    Public TerminalEchoColor As Integer = Drawing.Color.White.ToArgb
    Public HexDecSpacer As Char = " "c
    Public visualization As String = "ASC"
    Public echo As Boolean = False
    Public parseurl As Boolean = True
    Public WrapAfter As Integer = 40
    Public Wrap As Boolean = False
    Public DisconnectOnRXError As Boolean = True
    Public PurgeTerminalOnDeleteKey As Boolean = True
    Public ReturnOnPacketTextBoxAfterEnter As Boolean = True
    Public PurgePacketTextBoxAfterEnter As Boolean = False
    Public ShowNonPrintable As Boolean = True


    Public Sub Save(ByVal File As String)
        ' FileMode.Create replaces any existing file at this path.
        Dim fs As New System.IO.FileStream(File, IO.FileMode.Create)
        Dim writer As New System.Xml.Serialization.XmlSerializer(Me.GetType)
        writer.Serialize(fs, Me)
        fs.Close()
    End Sub

    ''' <summary>
    ''' Leaves Me untouched; the caller must use the returned object. Fields absent from the file
    ''' keep their initializer defaults.
    ''' </summary>
    Public Function Load(ByVal File As String)
        Dim fs As System.IO.FileStream = Nothing
        Try
            fs = New System.IO.FileStream(File, IO.FileMode.Open)
            Dim reader As New System.Xml.Serialization.XmlSerializer(Me.GetType)
            Dim retval As settings = CType(reader.Deserialize(fs), settings)
            fs.Close()
            Return retval
        Catch
            If fs IsNot Nothing Then fs.Close()
            MessageBox.Show("File Not Valid!", "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
End Class
