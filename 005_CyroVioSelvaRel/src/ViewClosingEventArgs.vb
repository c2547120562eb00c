Imports System.ComponentModel


''' <summary>
''' provides the user closing state and a mechanism to cause the closing to be delayed until some process is completed
''' </summary>
Public Class ViewClosingEventArgs
    Inherits CancelEventArgs

    ''' <summary>
    ''' Fixed at construction; no setter is exposed.
    ''' </summary>
    Private _userClosing As Boolean

    Private _wait As Boolean

#Region " Creation "

    ''' <summary>
    ''' Cancel starts False from the CancelEventArgs constructor; only the closing flag and Wait are
    ''' set here.
    ''' </summary>
    Public Sub New(userClosing As Boolean, wait As Boolean)
        _userClosing = userClosing
        Me.Wait = wait
    End Sub

    ''' <summary>
    ''' Wait defaults to False. Handlers can still set it later through the property.
    ''' </summary>
    Public Sub New(userClosing As Boolean)
        Me.New(userClosing, False)
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property UserClosing As Boolean
        Get
            Return _userClosing
        End Get
    End Property

    Public Property Wait As Boolean
        Get
            Return _wait
        End Get
        Set(value As Boolean)
            _wait = value
        End Set
    End Property

#End Region

End Class
