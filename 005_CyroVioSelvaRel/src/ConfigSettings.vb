''' <summary>
''' Holds four settings supplied once through the constructor: the CalData configuration file with
''' its ConfigType, a mail server address, and the file named by
''' CyroVioSecurityAuthoritiesGroupsFile. Each value is stored exactly as given, without checks, so
''' Nothing or empty strings come back unchanged from the read-only properties. No member changes
''' them after construction.
''' </summary>
Public Class ConfigSettings
    Private _calDataConfigFile As String
    Private _calDataConfigType As ConfigType
    Private _mailServerAddress As String
    Private _cyroVioSecurityAuthoritiesGroupsFile As String

    Public Sub New(ByVal calDataConfigFile As String, ByVal calDataConfigType As ConfigType, ByVal mailServerAddress As String, ByVal cyroVioSecurityAuthoritiesGroupsFile As String)
        _calDataConfigFile = calDataConfigFile
        _calDataConfigType = calDataConfigType
        _mailServerAddress = mailServerAddress
        _cyroVioSecurityAuthoritiesGroupsFile = cyroVioSecurityAuthoritiesGroupsFile
    End Sub

    Public ReadOnly Property CalDataConfigFile As String
        Get
            Return _calDataConfigFile
        End Get
    End Property

    Public ReadOnly Property CalDataConfigType As ConfigType
        Get
            Return _calDataConfigType
        End Get
    End Property

    Public ReadOnly Property MailServerAddress As String
        Get
            Return _mailServerAddress
        End Get
    End Property

    Public ReadOnly Property CyroVioSecurityAuthoritiesGroupsFile As String
        Get
            Return _cyroVioSecurityAuthoritiesGroupsFile
        End Get
    End Property
End Class
