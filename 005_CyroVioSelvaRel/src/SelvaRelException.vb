Option Explicit On
Option Infer Off
Option Strict On

Imports System.Runtime.Serialization
Imports System.Security
Imports System.Security.Permissions

''' <summary>
''' Represents the exception that is thrown by the common types when the given information is not valid.
''' </summary>
<Serializable()> _
Public Class SelvaRelException : Inherits Exception
    ''' <summary>
    ''' Creates and initializes a new instance with the base class.
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Creates and initializes a new instance with the given message.
    ''' </summary>
    ''' <param name="message">The message explaining the root cause of the exception.</param>
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub


    ''' <summary>
    ''' Creates and initializes a new instance with a message and the inner exception
    ''' from which this exception is derived.
    ''' </summary>
    ''' <param name="message">The message explain the cause of the exception.</param>
    ''' <param name="innerException">The inner exception.</param>
    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub


    ''' <summary>
    ''' Initializes a new instance of a SelvaRelException with serialized data.
    ''' </summary>
    ''' <param name="info">The <see cref="SerializationInfo" /> that holds the serialized object data about the exception being thrown.</param>
    ''' <param name="context">The <see cref="StreamingContext" /> that contains contextual information about the source or destination.</param>
    <SecuritySafeCritical()>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        ' Deserialization constructor that pairs with GetObjectData below. Whatever
        ' GetObjectData writes, this must read back.
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the <see cref="SerializationInfo" /> for the SelvaRelException.
    ''' </summary>
    ''' <param name="info">The <see cref="SerializationInfo" /> that holds the serialized object data about the exception being thrown.</param>
    ''' <param name="context">The <see cref="StreamingContext" /> that contains contextual information about the source or destination.</param>
    <SecurityPermission(SecurityAction.Demand, SerializationFormatter:=True)>
    Public Overrides Sub GetObjectData(info As SerializationInfo, context As StreamingContext)
        ' Checked here so a Nothing info reports the parameter by name before the base class
        ' is reached.
        If info Is Nothing Then
            Throw New ArgumentNullException(NameOf(info))
        End If

        ' The base class stores message, inner exception and stack trace. This class adds no
        ' fields, so any field added later must be written here and read in the protected
        ' constructor.
        MyBase.GetObjectData(info, context)
    End Sub
End Class
