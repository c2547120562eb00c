Imports System.ComponentModel
Imports pzFilterDescriptor
Imports pzFilterController
Imports CyroVio
Imports CyroVio.Logger.LibLogUtil.Logging

Public NotInheritable Class DemoForm

#Region " Fields "

    Private Shared logger As ILog = LogProvider.GetCurrentClassLogger()

    Private WithEvents DemoCtrl As clsFilterControllerFunctions
    Private ActiveIndexList As New List(Of Integer)
    Private ActiveFunction As ViewMode = ViewMode.None
    Private LowerActiveFlag As Integer
    Private UpperActiveFlag As Integer
    Private ActiveStateList As New SortedList(Of Integer, Boolean)
    Private SwitchToEditable As Boolean = True
    Private isShowDratadex As Boolean = False
    Dim rng As Random = New Random
#End Region

#Region " Constructor "

    ''' <summary>
    ''' Instantiates the DemoController form.
    ''' </summary>
    Public Sub New()
        ' Initialises the Windows Form Designer Components.
        InitializeComponent()
        LogoBox.Visible = False

        SetupForm()
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Creates the filter controller and binds the filter data set.
    ''' </summary>
    Private Sub SetupForm()
        DemoCtrl = New clsFilterControllerFunctions()
        dsetFilterBindingSource.DataSource = dsetFilter1
    End Sub

#End Region

End Class
