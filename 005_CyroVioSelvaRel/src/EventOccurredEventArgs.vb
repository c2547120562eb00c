' Carries an event's id, originator and custom payload, each set once in the constructor and
' read-only afterwards, while the inherited CancelEventArgs adds a settable Cancel flag that a
' handler can change and the raiser can read back.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.ComponentModel

Public Class EventOccurredEventArgs : Inherits CancelEventArgs
    Private m_id As String
    Private m_originator As Object
    Private m_customInfo As Object

    Public Sub New(eventId As String, originator As Object, customInfo As Object)
        m_id = eventId
        m_originator = originator
        m_customInfo = customInfo
    End Sub

    Public ReadOnly Property Id As String
        Get
            Return m_id
        End Get
    End Property

    Public ReadOnly Property Originator As Object
        Get
            Return m_originator
        End Get
    End Property

    Public ReadOnly Property CustomInfo As Object
        Get
            Return m_customInfo
        End Get
    End Property

End Class
