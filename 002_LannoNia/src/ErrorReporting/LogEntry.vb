' Holds one error-log record: ReadXML in ErrorReport creates one for each LOGENTRY element it
' reads, and WriteToXML writes them back out when appending. Each property stores and returns its
' backing field without validation.
Option Strict On
Imports System


Namespace ErrorReporting
<ComponentModel.Description("Log Entry Structure Object")> Public Class LogEntry
    'Private variables
    Private ErrTime, ErrMessage, ErrStack As String
    ''' <summary>
    ''' Stays Information, the enum's first member, until the setter is called.
    ''' </summary>
    Private ErrSevirity As ErrorReporting.ErrorReport.ErrorSeverity

    'Configuration parameters
    Public Property ErrorDateTime() As String
        Get
            ' Kept as text, so WriteToXML writes it back exactly as it was read.
            Return ErrTime
        End Get
        Set(ByVal Value As String)
            ErrTime = Value
        End Set
    End Property
    Public Property ErrorSevirity() As ErrorReporting.ErrorReport.ErrorSeverity
        Get
            Return ErrSevirity
        End Get
        Set(ByVal Value As ErrorReporting.ErrorReport.ErrorSeverity)
            ErrSevirity = Value
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Return ErrMessage
        End Get
        Set(ByVal Value As String)
            ErrMessage = Value
        End Set
    End Property
    Public Property ErrorStack() As String
        Get
            Return ErrStack
        End Get
        Set(ByVal Value As String)
            ErrStack = Value
        End Set
    End Property
End Class
End Namespace
