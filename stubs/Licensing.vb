' Stand-in for the licence component the plug-in calls. It always refuses: no key, setting or file
' makes it answer "Activation Successful.".
Namespace Licensing
    Public Class LicenseActivator
        Public Function Licensed(option1 As Boolean, option2 As Boolean, option3 As Boolean) As String
            Return "Not activated."
        End Function
        Public Function EnterActivationKey(key As String, ownerWindow As Long) As String
            Return "Activation refused."
        End Function
    End Class
End Namespace
