' Groups the string codes for notification events into nested structures by category: call, chat,
' ticket and visitor. Each code is prefixed with its category, so values stay distinct across
' categories even where member names repeat, such as Assigned or Response. AlertWav numbers the
' alert sounds.
Namespace Notifications.Models
    ''' <summary>
    ''' The outer and nested structures have no instance fields and serve only as namespaces for the
    ''' constants.
    ''' </summary>
    Public Structure NotificationType
        Public Structure CallBack
            Public Const Created As String = "call.created"
            Public Const Assigned As String = "call.assigned"
            Public Const TransferredToOperator As String = "call.operator_transfer"
            Public Const TransferredToDepartment As String = "call.department_transfer"
            ''' <summary>
            ''' The five Forward values name the stages of a forwarded call, ending in closed,
            ''' failed or no answer.
            ''' </summary>
            Public Const ForwardConnecting As String = "call.forward_connecting"
            Public Const ForwardConnected As String = "call.forward_connected"
            Public Const ForwardClosed As String = "call.forward_closed"
            Public Const ForwardFailed As String = "call.forward_failed"
            Public Const ForwardNoAnswer As String = "call.forward_no_answer"
        End Structure

        Public Structure Chat
            Public Const WaitingToBegin As String = "chat.waiting_to_begin"
            Public Const Response As String = "chat.response"
            Public Const OpenedFromQueue As String = "chat.opened_from_queue"
            Public Const Transferred As String = "chat.transferred"
            Public Const WhisperMessage As String = "chat.whisper_message"
            Public Const OperatorMessage As String = "chat.operator_message"
        End Structure

        Public Structure Ticket
            Public Const Opened As String = "ticket.opened"
            Public Const Response As String = "ticket.response"
            Public Const Assigned As String = "ticket.assigned"
        End Structure

        Public Structure Visitor
            Public Const BrowsingStarted As String = "visitor.browsing_started"
        End Structure
    End Structure

    ''' <summary>
    ''' Members start at 1, so the default value 0 of an uninitialized AlertWav matches no named
    ''' sound.
    ''' </summary>
    Public Enum AlertWav
        ''' <summary>
        ''' The brackets make Space usable as a member name without clashing with the Visual Basic
        ''' Space function.
        ''' </summary>
        [Space] = 1
        Bells = 2
        NewMessage = 3
        Optoop = 4
        Whisper = 5
        TicketResponse = 6
    End Enum
End Namespace
