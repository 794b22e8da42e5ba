' Stand-in for the XDMessaging library, which can't be had here. It carries messages between the
' processes of this machine through files: a message is a file in a folder per channel under the
' temp folder (XDMessaging/<channel>/<name>.msg), named so that names sort in send order. A
' listener looks at its channels with a Windows Forms timer, so it raises MessageReceived on the
' thread that made it, once for each message, in order, and removes the file. Nothing is sent to
' the network.
Namespace XDMessaging

    Public Enum XDTransportMode
        Compatibility
    End Enum

    Public Class DataGram
        Public Sub New(ByVal message As String)
            Me.Message = message
        End Sub

        Public ReadOnly Property Message() As String
    End Class

    Public Class XDMessageEventArgs
        Inherits EventArgs

        Public Sub New(ByVal dataGram As DataGram)
            Me.DataGram = dataGram
        End Sub

        Public ReadOnly Property DataGram() As DataGram
    End Class

    Public Interface IXDListener
        Inherits IDisposable
        Event MessageReceived(ByVal sender As Object, ByVal e As XDMessageEventArgs)
        Sub RegisterChannel(ByVal channelName As String)
    End Interface

    Public Interface IXDBroadcaster
        Sub SendToChannel(ByVal channelName As String, ByVal message As String)
    End Interface

    Public Class XDMessagingClient
        Public ReadOnly Property Listeners() As New ListenerFactory
        Public ReadOnly Property Broadcasters() As New BroadcasterFactory

        Friend Shared Function ChannelFolder(ByVal channelName As String) As String
            Dim folder As String = Path.Combine(Path.GetTempPath(), "XDMessaging", channelName)
            Directory.CreateDirectory(folder)
            Return folder
        End Function
    End Class

    Public Class ListenerFactory
        Public Function GetListenerForMode(ByVal mode As XDTransportMode) As IXDListener
            Return New FileListener
        End Function
    End Class

    Public Class BroadcasterFactory
        Public Function GetBroadcasterForMode(ByVal mode As XDTransportMode, ByVal propagateNetwork As Boolean) As IXDBroadcaster
            Return New FileBroadcaster
        End Function
    End Class

    Friend Class FileBroadcaster
        Implements IXDBroadcaster

        Private Shared s_sent As Integer

        ''' <summary>
        ''' The name is the time, this process and a count, so names sort in send order. The
        ''' message is written under another name first and then renamed, so that no listener
        ''' reads half of it.
        ''' </summary>
        Public Sub SendToChannel(ByVal channelName As String, ByVal message As String) Implements IXDBroadcaster.SendToChannel
            Dim folder As String = XDMessagingClient.ChannelFolder(channelName)
            Dim name As String = DateTime.UtcNow.Ticks.ToString("D19") & "-" & Process.GetCurrentProcess().Id.ToString("D7") _
                & "-" & Threading.Interlocked.Increment(s_sent).ToString("D9")
            File.WriteAllText(Path.Combine(folder, name & ".tmp"), message)
            File.Move(Path.Combine(folder, name & ".tmp"), Path.Combine(folder, name & ".msg"))
        End Sub
    End Class

    Friend Class FileListener
        Implements IXDListener

        Private ReadOnly m_channels As New List(Of String)
        Private WithEvents m_timer As New Timer With {.Interval = 100}

        Public Event MessageReceived(ByVal sender As Object, ByVal e As XDMessageEventArgs) Implements IXDListener.MessageReceived

        Public Sub New()
            m_timer.Start()
        End Sub

        Public Sub RegisterChannel(ByVal channelName As String) Implements IXDListener.RegisterChannel
            If Not m_channels.Contains(channelName) Then m_channels.Add(channelName)
        End Sub

        ''' <summary>
        ''' A message is taken by renaming its file, which only one listener can do, then read and
        ''' removed. The timer waits while a handler runs, so messages are raised one at a time.
        ''' </summary>
        Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
            m_timer.Stop()
            Try
                For Each channelName As String In m_channels.ToArray()
                    Dim files() As String = Directory.GetFiles(XDMessagingClient.ChannelFolder(channelName), "*.msg")
                    Array.Sort(files, StringComparer.Ordinal)
                    For Each messageFile As String In files
                        Dim taken As String = messageFile & ".taken"
                        Try
                            File.Move(messageFile, taken)
                        Catch ex As IOException
                            Continue For
                        End Try
                        Dim message As String = File.ReadAllText(taken)
                        File.Delete(taken)
                        RaiseEvent MessageReceived(Me, New XDMessageEventArgs(New DataGram(message)))
                    Next
                Next
            Finally
                If m_timer IsNot Nothing Then m_timer.Start()
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_timer.Dispose()
            m_timer = Nothing
        End Sub
    End Class

End Namespace
