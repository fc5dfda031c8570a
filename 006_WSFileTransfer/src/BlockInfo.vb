''' <summary>
''' Tracks one transfer block by its number, failed attempts and a Waiting, Transfering or Complete
''' state, with shared helpers that scan a list of blocks while holding a lock on that list object.
''' FindFirstBlockWithStateAndSet finds a block and changes its state inside one lock, so two
''' callers cannot take the same block, while IsBlocksComplete and GetBlockCompleteProgress read the
''' same list. The lock only excludes other code that also locks the same list.
''' </summary>
Public Class BlockInfo
    Public Property Number As Integer
    Public Property FailedAttempts As Integer
    Public Property State As States
    Public Enum States As Integer
        Waiting = 0
        Transfering = 1
        Complete = 2
    End Enum

    Public Sub New(ByVal intNumber As Integer)
        Number = intNumber
        FailedAttempts = 0
        State = States.Waiting
    End Sub

    Public Shared Function FindFirstBlockWithState(ByVal lstBlocks As List(Of BlockInfo), ByVal FindState As BlockInfo.States) As BlockInfo
        SyncLock lstBlocks
            For Each bl As BlockInfo In lstBlocks
                If bl.State = FindState Then Return bl
            Next
            Return Nothing
        End SyncLock
    End Function

    Public Shared Function FindFirstBlockWithStateAndSet(ByVal lstBlocks As List(Of BlockInfo), ByVal FindState As BlockInfo.States, ByVal SetState As BlockInfo.States) As BlockInfo
        SyncLock lstBlocks
            ' Monitor locks are reentrant, so this nested SyncLock on the same list does not
            ' block.
            Dim bl As BlockInfo = FindFirstBlockWithState(lstBlocks, FindState)
            If bl Is Nothing Then Return Nothing
            bl.State = SetState
            Return bl
        End SyncLock
    End Function

    ''' <summary>
    ''' An empty list counts as complete, since no block fails the check.
    ''' </summary>
    Public Shared Function IsBlocksComplete(ByVal lstBlocks As List(Of BlockInfo)) As Boolean
        SyncLock lstBlocks
            For Each bl As BlockInfo In lstBlocks
                If Not bl.State = States.Complete Then Return False
            Next
            Return True
        End SyncLock
    End Function

    Public Shared Function GetBlockCompleteProgress(ByVal lstBlocks As List(Of BlockInfo)) As ProgressEventArgs
        If lstBlocks Is Nothing OrElse lstBlocks.Count = 0 Then
            Return New ProgressEventArgs(0)
        End If

        Dim intCompleted As Integer
        SyncLock lstBlocks
            For Each bl As BlockInfo In lstBlocks
                If bl.State = States.Complete Then intCompleted += 1
            Next

            Return New ProgressEventArgs(intCompleted, lstBlocks.Count)
        End SyncLock
    End Function
End Class
