Option Explicit On
Option Infer Off
Option Strict On

Imports System.Globalization
Imports System.Runtime.Serialization

''' <summary>
''' Represents a custom exception informing the user as a software defect in which a select statement or if statement
''' informs the user that a particular input is not implemented.
''' </summary>
<Serializable()> _
Public Class NotSupportedCaseException : Inherits NotSupportedException
    ''' <summary>
    ''' Creates and initializes a new instance with the given enum that is not supported.
    ''' </summary>
    ''' <param name="value">The enum type that does not have a particular value within a case statement.</param>
    Public Sub New(value As [Enum])
        ' When GetName finds no name for an undefined value, value.ToString() is used instead.
        ' For an enum that prints the number, so CType(7, ColumnDataType) shows as '7' rather
        ' than empty quotes.
        Me.New($"The enum type '{If(String.IsNullOrWhiteSpace([Enum].GetName(value?.GetType, value)), value.ToString(), [Enum].GetName(value?.GetType, value))}' is set to the invalid")
    End Sub

    ''' <summary>
    ''' Creates and initializes a new instance with the given value that a parameters is not supported in a if-else or select statement,
    ''' </summary>
    ''' <param name="name">The parameter whose value is not supported in a select statement.</param>
    ''' <param name="value">The value of a parameter that is not supported.</param>
    Public Sub New(name As String, value As IConvertible)
        ' Invariant culture keeps numbers and dates formatted the same regardless of the
        ' machine's regional settings.
        Me.New($"The value '{value.ToString(CultureInfo.InvariantCulture)}' is not supported by parameter '{name}'")
    End Sub

    ''' <summary>
    ''' Creates and initializes a new instance with the enum type and the given value that is not in the collection of
    ''' enums of the case statement.
    ''' </summary>
    ''' <param name="type">The type of the object that is being given to the case statement which accepts only a specific type.</param>
    ''' <param name="invalidValue">The invalid value that is not supported within the case statement.</param>
    Public Sub New(type As Type, invalidValue As Object)
        ' Nothing for the type or the value prints as empty rather than failing while the
        ' message is built.
        Me.New($"The enum type '{type?.Name}' is set to the invalid value of '{invalidValue?.ToString()}'")
    End Sub

    ''' <summary>
    ''' Creates and initializes a new instance with the given message.
    ''' </summary>
    ''' <param name="message">The message explaining the reason for this exception being thrown.</param>
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' Creates and initializes a new instance with the given message and given inner exception.
    ''' </summary>
    ''' <param name="message">The message explaining the exception and why it is being thrown to the user.</param>
    ''' <param name="innerException">The exception that led to this exception being thrown.</param>
    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

    ''' <summary>
    ''' Creates and initializes a new instance dynamically with the appropriate generated message.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Initializes a new instance of the NotSupportedCaseException class with serialized data.
    ''' </summary>
    ''' <param name="info">The <see cref="SerializationInfo" /> that holds the serialized object data about the exception being thrown.</param>
    ''' <param name="context">The <see cref="StreamingContext" /> that contains contextual information about the source or destination.</param>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        ' Required for the exception to be rebuilt when deserialized. Any field added later
        ' must also be restored here.
        MyBase.New(info, context)
    End Sub
End Class
