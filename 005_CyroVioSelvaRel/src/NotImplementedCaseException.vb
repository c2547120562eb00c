Option Explicit On
Option Infer Off
Option Strict On

Imports System.Globalization
Imports System.Runtime.Serialization

''' <summary>
''' A custom exception informing the user of a software defect in which the case of a select statement has not been extended
''' to include a soon to be added Enum or other information is not throughly representing a piece of code or data and a new entry has
''' recently been added but not yet implemented.  It conveys this information to the user as they are inserted at items.
''' </summary>
<Serializable()> _
Public Class NotImplementedCaseException : Inherits NotSupportedException
    ''' <summary>
    ''' Creates a new instance of the exception.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Creates a new instance of the exception.
    ''' </summary>
    ''' <param name="message">The message that describes the error.</param>
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' Creates a new instance of the exception.
    ''' </summary>
    ''' <param name="message">The message that describes the error.</param>
    ''' <param name="innerException">The exception that reports the missing enum file and from
    ''' whom this exception is based.</param>
    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub


    ''' <summary>
    ''' Initializes a new instance of NotImplementedCaseException for the case where a select statement
    ''' does not check for a particular enum in a given list of enums.
    ''' </summary>
    ''' <param name="type">The type of the case that must be supported</param>
    ''' <param name="invalidValue">The invalid value that is not supported by the given list of enums.</param>
    Public Sub New(type As Type, invalidValue As Object)
        ' The null-conditional keeps the message buildable when type or value is Nothing, and
        ' they print as empty. For example, ColumnDataType with 7 gives "The ColumnDataType
        ' enum '7' is not implemented".
        Me.New($"The {type?.Name} enum '{invalidValue?.ToString}' is not implemented")
    End Sub

    ''' <summary>
    ''' Initializes a new instance of NotImplementedCaseException for the case where a select statement
    ''' does not check for a particular enum in a given list of enums.
    ''' </summary>
    ''' <param name="value">The enum that is missing a case statement implementation.</param>
    Public Sub New(value As [Enum])
        ' Only the member name is shown. For a value with no defined name, such as CType(7,
        ' ColumnDataType), GetName returns Nothing and the quotes stay empty.
        Me.New($"The enum type '{[Enum].GetName(value?.GetType, value)}' is not implemented")
    End Sub

    ''' <summary>
    ''' Initializes a new instance of NotImplementedCaseException for the case where a select statement
    ''' does not check for a particular value given a specific parameter.
    ''' </summary>
    ''' <param name="name">The parameter that is missing a case statement implementation of a particular value.</param>
    ''' <param name="value">The value that is being represented.</param>
    Public Sub New(name As String, value As IConvertible)
        ' Invariant culture keeps the text the same on every machine, so 1.5 always prints as
        ' "1.5".
        Me.New($"The value '{value.ToString(CultureInfo.InvariantCulture)}' is not implemented by the value of parameter '{name}'")
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the NotImplementedCaseException class with serialized data.
    ''' </summary>
    ''' <param name="info">The <see cref="SerializationInfo" /> that holds the serialized object data about the exception being thrown.</param>
    ''' <param name="context">The <see cref="StreamingContext" /> that contains contextual information about the source or destination.</param>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        ' Lets the exception be rebuilt when it is deserialized. Any field added later must
        ' also be restored here.
        MyBase.New(info, context)
    End Sub
End Class
