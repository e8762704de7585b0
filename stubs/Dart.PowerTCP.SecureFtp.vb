' Stand-in for the commercial PowerTCP SecureFtp component (Dart.PowerTCP.SecureFtp), which can't be
' had here. Only the members the forms use; the real FTP work is handed on to the FluentFTP package.
Imports System.ComponentModel
Imports FluentFTP
Imports FluentFTP.Exceptions

Namespace Global.Dart.PowerTCP.SecureFtp

    Public Enum FtpCommand
        ChangeDir
        ChangeDirUp
        NoOp
        Bespoke
    End Enum

    Public Enum Security
        None
        SSL
        Implicit
    End Enum

    Public Enum FileType
        Ascii
        Binary
    End Enum

    Public Enum EntryType
        File
        Directory
        Link
    End Enum

    Public Enum ListingFormat
        Unknown
        Unix
    End Enum

    Public Class Invoke
        Public Response As String
    End Class

    ''' <summary>
    ''' This class is empty in the stub, and Get returns a new empty instance, so the caller learns
    ''' nothing about the downloaded file from it, unlike the real class, which describes the
    ''' transferred file.
    ''' </summary>
    Public Class FtpFile
    End Class

    Public Class ListEntry
        Public Name As String
        Public Size As Long
        Public Type As EntryType
        Public Destination As String
        Public Text As String
    End Class

    Public Class Listing
        Inherits List(Of ListEntry)
        Public Format As ListingFormat = ListingFormat.Unix
    End Class

    Public Class SegmentEventArgs
        Inherits EventArgs
        Public Segment As String
    End Class

    Public Class FtpProgressEventArgs
        Inherits EventArgs
        Public Position As Long
        Public Length As Long
    End Class

    Public Class ConnectionOptions
        Public DoEvents As Boolean
    End Class

    Public Class Ftp
        Inherits Component

        Public ClientDataPort As String
        Public Connection As New ConnectionOptions
        Public Editor As Object
        Public Server As String = ""
        Public Username As String = ""
        Public Password As String = ""
        Public ServerPort As Integer = 21
        Public Passive As Boolean
        Public DoEvents As Boolean
        Public UseAuthentication As Boolean
        Public Security As Security = Security.None
        ''' <summary>
        ''' FileType and BlockSize are never read in this stub, so downloads use FluentFTP's own
        ''' transfer type and buffer size, whereas the real component applies these settings to its
        ''' transfers.
        ''' </summary>
        Public FileType As FileType = FileType.Binary
        Public Restart As Boolean
        Public BlockSize As Integer = 8192

        Public Event Trace(ByVal sender As Object, ByVal e As SegmentEventArgs)
        Public Event ConnectedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Progress(ByVal sender As Object, ByVal e As FtpProgressEventArgs)

        Private client As FtpClient
        Private abortRequested As Boolean
        Private busyCount As Integer

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Connected() As Boolean
            Get
                Return client IsNot Nothing AndAlso client.IsConnected
            End Get
        End Property

        Public ReadOnly Property Busy() As Boolean
            Get
                Return busyCount > 0
            End Get
        End Property

        ''' <summary>
        ''' Logs in on the first command while not connected. Socket failures are thrown as such, so
        ''' the callers can tell a wrong address or port from a refused login.
        ''' </summary>
        Private Sub EnsureConnected()
            If Connected Then Exit Sub
            If client IsNot Nothing Then client.Dispose()
            client = New FtpClient(Server, Username, Password, ServerPort)
            client.Config.DataConnectionType = If(Passive, FtpDataConnectionType.PASV, FtpDataConnectionType.PORT)
            Select Case Security
                Case Security.SSL
                    client.Config.EncryptionMode = FtpEncryptionMode.Explicit
                Case Security.Implicit
                    client.Config.EncryptionMode = FtpEncryptionMode.Implicit
            End Select
            client.Config.ValidateAnyCertificate = True
            client.LegacyLogger = AddressOf OnLog
            ' FluentFTP reports a refused or unreachable address as a time-out; a plain socket
            ' reports it as the SocketException it is.
            Using probe As New System.Net.Sockets.TcpClient
                probe.Connect(Server, ServerPort)
            End Using
            Try
                client.Connect()
            Catch
                ' A refused login leaves the socket open; the next command must log in again.
                client.Dispose()
                client = Nothing
                Throw
            End Try
            RaiseEvent ConnectedChanged(Me, EventArgs.Empty)
        End Sub

        ' FluentFTP logs "Command:  X" for what is sent and "Response: X" for each reply line; the
        ' lines of a multi-line reply come in one message, split by line feeds. Each line is handed
        ' on as a segment of its own, ended by CR LF.
        Private Sub OnLog(ByVal level As FtpTraceLevel, ByVal message As String)
            For Each line As String In message.Split(ControlChars.Lf)
                Dim text As String = Nothing
                If line.StartsWith("Command:") Then text = line.Substring(8).Trim()
                If line.StartsWith("Response:") Then text = line.Substring(9).Trim()
                If text Is Nothing Then Continue For
                ' Replies carry FluentFTP's timing, as in "226 Transfer complete. [8ms]"
                text = System.Text.RegularExpressions.Regex.Replace(text, " \[[^\]]*\]$", "")
                Dim args As New SegmentEventArgs
                args.Segment = text & vbCrLf
                RaiseEvent Trace(Me, args)
            Next
        End Sub

        Private Sub Pump()
            If DoEvents Then Application.DoEvents()
        End Sub

        Private Function Execute(ByVal command As String) As Invoke
            busyCount += 1
            Try
                EnsureConnected()
                Dim reply As FtpReply = client.Execute(command)
                ' FluentFTP remembers its working folder, and lists it for an empty path. Any command
                ' may have changed it (CDUP, a typed CWD), so the next listing asks the server.
                client.Status.LastWorkingDir = Nothing
                If Not reply.Success Then Throw New FtpCommandException(reply)
                Dim result As New Invoke
                result.Response = reply.Code & " " & reply.Message
                Return result
            Finally
                busyCount -= 1
                Pump()
            End Try
        End Function

        Public Function Invoke(ByVal command As FtpCommand, Optional ByVal text As String = "") As Invoke
            Select Case command
                Case FtpCommand.ChangeDir
                    Return Execute("CWD " & text)
                Case FtpCommand.ChangeDirUp
                    Return Execute("CDUP")
                Case FtpCommand.NoOp
                    Return Execute("NOOP")
                Case Else
                    Return Execute(text)
            End Select
        End Function

        Public Function GetDirectory() As String
            ' 257 "/path" is the current directory
            Dim reply As String = Execute("PWD").Response
            Dim first As Integer = reply.IndexOf(""""c)
            Dim last As Integer = reply.LastIndexOf(""""c)
            If first < 0 OrElse last <= first Then Return "/"
            Return reply.Substring(first + 1, last - first - 1).Replace("""""", """")
        End Function

        Public Function List(ByVal path As String, ByVal full As Boolean) As Listing
            busyCount += 1
            Try
                EnsureConnected()
                Dim result As New Listing
                For Each item As FtpListItem In client.GetListing(path)
                    Dim entry As New ListEntry
                    entry.Name = item.Name
                    entry.Size = item.Size
                    entry.Text = item.Input
                    entry.Destination = item.LinkTarget
                    Select Case item.Type
                        Case FtpObjectType.Directory
                            entry.Type = EntryType.Directory
                        Case FtpObjectType.Link
                            entry.Type = EntryType.Link
                        Case Else
                            entry.Type = EntryType.File
                    End Select
                    result.Add(entry)
                Next
                Return result
            Finally
                busyCount -= 1
                Pump()
            End Try
        End Function

        Public Function [Get](ByVal remoteFile As String, ByVal localFile As String) As FtpFile
            busyCount += 1
            abortRequested = False
            Try
                EnsureConnected()
                Dim length As Long = client.GetFileSize(remoteFile)
                Dim existsMode As FtpLocalExists = If(Restart, FtpLocalExists.Resume, FtpLocalExists.Overwrite)
                Dim status As FtpStatus = client.DownloadFile(localFile, remoteFile, existsMode, FtpVerify.None,
                    Sub(p As FtpProgress)
                        If abortRequested Then Throw New OperationCanceledException("Transfer aborted")
                        Dim args As New FtpProgressEventArgs
                        args.Position = p.TransferredBytes
                        args.Length = length
                        RaiseEvent Progress(Me, args)
                        Pump()
                    End Sub)
                If status = FtpStatus.Failed Then Throw New Exception("Download of " & remoteFile & " failed")
                Return New FtpFile
            Finally
                busyCount -= 1
            End Try
        End Function

        Public Function Close() As Invoke
            Dim result As New Invoke
            If client IsNot Nothing AndAlso client.IsConnected Then
                client.Disconnect()
                RaiseEvent ConnectedChanged(Me, EventArgs.Empty)
            End If
            Return result
        End Function

        Public Sub AbortTransfer()
            abortRequested = True
        End Sub

        Public Sub Abort()
            abortRequested = True
            If client IsNot Nothing Then client.Dispose()
            client = Nothing
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If client IsNot Nothing Then client.Dispose()
            client = Nothing
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
