Public Class formProgress

    Private _strInfo As String

    Public Sub HandleProgressUpdate(ByVal intPercent As Integer)

        'Do nothing if the percent has not changed
        If Not (intPercent = ProgressBar.Value) Then

            'Ensures that the progress bar displays everything
            If intPercent < 100 Then
                ' Setting one higher and then back draws the bar at once instead of animating it.
                ' At 100 there is no higher value, since Maximum stays 100.
                ProgressBar.Value = intPercent + 1
            End If

            'Set the progress bar value
            ProgressBar.Value = intPercent

            'Set the new text
            Label1.Text = String.Format("{0} (Generation {1}) ({2:#0}%)", StringResources.fg(1243592482), Info, intPercent)
            Me.Update()
        End If

    End Sub

    Public Property Info() As String
        Get
            Return _strInfo
        End Get
        Set(ByVal Value As String)
            _strInfo = Value
            ' Shows the raw value until the next progress change formats the label.
            Label1.Text = Value
            Label1.Update()
        End Set
    End Property

End Class
