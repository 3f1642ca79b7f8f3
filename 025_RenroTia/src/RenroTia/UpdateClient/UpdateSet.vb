' Builds a per-product view of the messages in a web service information reply and tallies them by
' category. The reply constructor passes each message to LoadMessage, which reconciles it with the
' product's Updates dictionary: a known record gets the new message and is dropped if it no longer
' applies, and a new one is added only if it applies. Applied updates are skipped. Every other
' message goes into the list, with hidden ones counted apart and visible ones tallied by read
' state, priority, type and downloadability. The tallies change only in LoadMessage, which runs
' only from the constructor, and the error-message constructor leaves the list empty and every
' count at zero.
Imports log4net
Namespace RenroTia.UpdateClient

Public Class UpdateSet
    Private ReadOnly log as ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    ''' <summary>
    ''' Holds every loaded message that applies and is not yet applied, including hidden ones, in
    ''' the reply's order.
    ''' </summary>
    Private list As List(Of UpdateMessage) = new List(Of updateMessage)

    Private mProduct As Product
    Private dataSource As WebService.InformationReply
    Private criticalUpdateCount As Integer = 0
    Private highUpdateCount As Integer = 0
    Private mediumUpdateCount As Integer = 0
    Private lowUpdateCount As Integer = 0
    Private downloadableUpdates As Integer = 0
    Private updateCount As Integer = 0
    Private messageCount As Integer = 0
    Private newMessageCount As Integer = 0
    Dim mHiddenMessageCount as Integer = 0 
    Private mErrorMessage As String = ""

    ReadOnly Property ErrorMessage As String
        Get
            Return mErrorMessage
        End Get
    End Property


    ReadOnly Property Product() As Product
        Get
            Return mProduct
        End Get
    End Property

    ReadOnly Property HiddenMessageCount As Integer
        Get
            Return mHiddenMessageCount
        End Get
    End Property

    ReadOnly Property VisibleMessageCount As Integer
        Get
            ' For example, 5 listed messages with 2 hidden gives 3. Updates hands out this same
            ' list, so a caller that adds or removes items changes this result while the hidden
            ' count stays fixed.
            Return list.Count - mHiddenMessageCount
        End Get
    End Property

    ReadOnly Property UpdateManager() As UpdateManager
        Get
            Return mProduct.UpdateManager
        End Get
    End Property

    ReadOnly Property UnreadMessageCount() As Integer
        Get
            Return Me.newMessageCount
        End Get
    End Property

    ReadOnly Property HighPriorityMessageCount() As Integer
        Get
            Return Me.highUpdateCount
        End Get
    End Property

    ReadOnly Property CriticalPriorityMessageCount() As Integer
        Get
            Return Me.criticalUpdateCount
        End Get
    End Property

    ReadOnly Property MediumPriorityMessageCount() As Integer
        Get
            Return Me.mediumUpdateCount
        End Get
    End Property

    ReadOnly Property LowPriorityMessageCount() As Integer
        Get
            Return Me.lowUpdateCount
        End Get
    End Property

    ReadOnly Property InstallableUpdateCount() As Integer
        Get
            Return Me.updateCount
        End Get
    End Property

    ReadOnly Property DownloadableUpdateCount() As Integer
        Get
            Return Me.downloadableUpdates
        End Get
    End Property

    ReadOnly Property InformationalMessageCount() As Integer
        Get
            Return Me.messageCount
        End Get
    End Property

    ReadOnly Property Updates() As List(Of UpdateMessage)
        Get
            Return list
        End Get
    End Property

    Friend Sub New(theProduct As Product, ByVal anErrorMessage as String)

        mProduct = theProduct
        ' dataSource stays Nothing here, so RawReply returns Nothing.
        mErrorMessage = anErrorMessage
    End Sub

    Friend Sub New(theProduct As Product, ByVal source As WebService.InformationReply)
        Dim m As WebService.Message
        mProduct = theProduct
        Me.dataSource = source
        ' A Nothing reply gives an empty set with zero counts, like the error constructor, but
        ' ErrorMessage keeps its empty default.
        If (Me.dataSource Is Nothing) Then
            Exit Sub
        End If
        For Each m In source.Message
            LoadMessage(m)
        Next

    End Sub

    ''' <summary>
    ''' Product.Updates persists across replies, while list and the counters belong to this set. The
    ''' order of steps is: reconcile with the dictionary, skip applied records, then count and list.
    ''' </summary>
    Private Sub LoadMessage(ByVal message As WebService.Message)
        Try
            log.Debug("Evaluating message " & message.messageID)
            Dim updateItem as UpdateMessage
            If Me.Product.Updates.ContainsKey(message.messageID) Then
                log.Debug("Have a record for this message")
                updateItem = Me.Product.Updates.Item(message.messageID)
                ' The stored record is given the freshly received message before UpdateApplies is
                ' read.
                updateItem.Message = message
                If Not updateItem.UpdateApplies Then
                    log.Debug("Update does not apply; removing")
                    ' A record that no longer applies is dropped from the product. The message is
                    ' then neither listed nor counted.
                    Me.Product.Updates.Remove(message.messageID)
                    Exit Sub
                End If
            Else
                log.Debug("No existing record for this message")
                updateItem = New UpdateMessage(Me.Product, message)
                If updateItem.UpdateApplies Then
                    log.Debug("Adding update")
                    Me.Product.Updates.Add(updateItem.MessageID, updateItem)
                Else
                    log.Debug("Update does not apply")
                    Exit Sub
                End If
            End If
            ' Applied updates remain in Product.Updates but are left out of the list and every
            ' count.
            If updateItem.Applied Then
                log.Debug("Update already applied")
                Exit Sub
            End If
            ' A hidden message is listed and counted only here, never in the unread, priority,
            ' type or download tallies.
            If updateItem.Hidden Then
                mHiddenMessageCount += 1
            Else
                If updateItem.Read = False Then
                    Me.newMessageCount += 1
                End If
                'the update is unapplied and not hidden
                If Not updateItem.Applied And Not updateItem.Hidden Then
                    'count different kinds of updates
                    Select Case updateItem.Message.priority
                        ' A visible message adds one to a priority tally only if its priority is
                        ' one of these four values. For example, an unread, critical, downloadable
                        ' productUpdate raises the unread, critical, installable and downloadable
                        ' counts by one each.
                        Case WebService.MessagePriority.critical
                            Me.criticalUpdateCount = Me.criticalUpdateCount + 1
                        Case WebService.MessagePriority.high
                            Me.highUpdateCount = Me.highUpdateCount + 1
                        Case WebService.MessagePriority.low
                            Me.lowUpdateCount = Me.lowUpdateCount + 1
                        Case WebService.MessagePriority.medium
                            Me.mediumUpdateCount = Me.mediumUpdateCount + 1
                    End Select
                    ' Only general and productUpdate types are counted, so a message of any other
                    ' type still counts toward priority but toward no type.
                    Select Case message.messageType
                        Case WebService.MessageMessageType.general
                            Me.messageCount = Me.messageCount + 1
                        Case WebService.MessageMessageType.productUpdate
                            Me.updateCount = Me.updateCount + 1
                    End Select
                    If updateItem.Downloadable Then
                        Me.downloadableUpdates += 1
                    End If
                End If
            End If
            list.Add(updateItem)
        Catch ex As Exception
            ' The message is skipped, but counters raised before the failure stay raised, and a
            ' record added at the Add step may remain in Product.Updates without being listed.
            log.Error("Failed loading message " & message.messageID)
        End Try
    End Sub

    ReadOnly Property RawReply() As WebService.InformationReply
        Get
            Return Me.dataSource
        End Get
    End Property

    ''' <summary>
    ''' File.CreateText overwrites any existing file. The Finally block closes the writer even when
    ''' the write throws.
    ''' </summary>
    Public Sub SaveData(ByVal filename As String)
        Dim writer As IO.TextWriter
        writer = System.IO.File.CreateText(filename)
        Try
            writer.Write(dataSource.Xml)
        Finally
            writer.close()
        End Try
    End Sub
End Class
End Namespace
