' Handles the settings PropertyChanged event with an empty handler; changes trigger nothing.
Namespace My

    Partial Friend NotInheritable Class MySettings

        Private Sub MySettings_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged

        End Sub

    End Class

End Namespace
