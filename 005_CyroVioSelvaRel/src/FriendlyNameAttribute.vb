' Attaches a display name to a code element and derives default names from identifiers by
' splitting them at case changes. Equality, both equality operators and the hash code all compare
' FriendlyName, and the two CType operators let a string and the attribute stand in for each
' other.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Globalization
Imports System.Text.RegularExpressions

Public Class FriendlyNameAttribute : Inherits Attribute
    Implements IEquatable(Of FriendlyNameAttribute)

    Public Sub New(friendlyName As String)
        Me.FriendlyName = friendlyName
    End Sub

    Public Property FriendlyName As String
    Public Overrides Function ToString() As String
        Return FriendlyName
    End Function

    Public Shared Function DefaultFriendlyName(name As String, isTitle As Boolean) As String
        If String.IsNullOrWhiteSpace(name) Then
            Throw New ArgumentException($"Value cannot be null, empty, or whitespace characters", NameOf(name))
        End If

        Dim wordBreakRegex As New Regex("(?<!^)(?=[A-Z][a-z])|(?<=[a-z])(?=[A-Z])")
        Dim wordBreakCleanupRegex As New Regex("(?<!^)(?=[A-Z][a-z][A-Z])|(?<=[a-z])(?=[A-Z][A-Za-z0-9]*)")

        Dim defaultName As String
        If isTitle Then
            ' The first regex inserts a space before an uppercase letter that begins a lowercase
            ' run (never at the start) and between a lowercase and an uppercase letter, so
            ' "XMLFileName" becomes "XML File Name"; ToTitleCase then capitalizes each word but
            ' keeps all-caps words, so "myValue" gives "My Value".
            defaultName = CultureInfo.InvariantCulture.TextInfo.ToTitleCase(wordBreakCleanupRegex.Replace(wordBreakRegex.Replace(name, " "), ""))
        Else
            defaultName = wordBreakCleanupRegex.Replace(wordBreakRegex.Replace(name, " "), "")
        End If
        Return defaultName
    End Function

    Public Shared Narrowing Operator CType(value As String) As FriendlyNameAttribute
        Return New FriendlyNameAttribute(value)
    End Operator

    Public Shared Widening Operator CType(value As FriendlyNameAttribute) As String
        Return value.FriendlyName
    End Operator

    Public Shared Operator =(left As FriendlyNameAttribute, right As FriendlyNameAttribute) As Boolean
        ' EqualityComparer.Default deals with Nothing before calling Equals, so two Nothing
        ' operands are equal and one Nothing operand is unequal.
        Return EqualityComparer(Of FriendlyNameAttribute).Default.Equals(left, right)
    End Operator

    Public Shared Operator <>(left As FriendlyNameAttribute, right As FriendlyNameAttribute) As Boolean
        Return Not (left = right)
    End Operator

    Public Overloads Function Equals(other As FriendlyNameAttribute) As Boolean Implements IEquatable(Of FriendlyNameAttribute).Equals
        If other Is Nothing Then
            Return False
        End If

        Return other.FriendlyName = Me.FriendlyName
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other As FriendlyNameAttribute = TryCast(obj, FriendlyNameAttribute)

        Return other IsNot Nothing AndAlso other.FriendlyName = Me.FriendlyName
    End Function

    Public Overrides Function GetHashCode() As Integer
        Dim hashCode As Long = -1173073997
        ' Long.GetHashCode folds each Long result back into an Integer, so hashCode never leaves
        ' Integer range and the final CInt cannot overflow.
        hashCode = (hashCode * -1521134295 + MyBase.GetHashCode()).GetHashCode()
        hashCode = (hashCode * -1521134295 + EqualityComparer(Of String).Default.GetHashCode(Me.FriendlyName)).GetHashCode()
        Return CInt(hashCode)
    End Function
End Class
