' Stand-in for the USB licence dongle's .NET API (dog_net_windows.dll): the members RegClass calls.
' No dongle is ever attached: every call answers DogNotFound, never StatusOk.
Namespace SuperDog

    Public Enum DogStatus
        StatusOk = 0
        InternalError = 1
        DogNotFound = 2
    End Enum

    Public Class DogFeature
        Public ReadOnly Property Feature As Integer

        Public Sub New(ByVal feature As Integer)
            Me.Feature = feature
        End Sub

        Public Shared Function FromFeature(ByVal feature As Integer) As DogFeature
            Return New DogFeature(feature)
        End Function

        Public Shared ReadOnly Property [Default] As DogFeature
            Get
                Return New DogFeature(0)
            End Get
        End Property
    End Class

    Public Class Dog
        Public Sub New(ByVal feature As DogFeature)
        End Sub

        Public Function Login(ByVal vendorCode As String, ByVal scope As String) As DogStatus
            Return DogStatus.DogNotFound
        End Function

        ''' <summary>
        ''' data comes back unchanged here, whereas the dongle's Encrypt overwrites the buffer in
        ''' place.
        ''' </summary>
        Public Function Encrypt(ByVal data As Byte()) As DogStatus
            Return DogStatus.DogNotFound
        End Function

        Public Function Logout() As DogStatus
            Return DogStatus.DogNotFound
        End Function

        Public Shared Function GetInfo(ByVal scope As String, ByVal format As String, ByVal vendorCode As String, ByRef info As String) As DogStatus
            info = Nothing
            Return DogStatus.DogNotFound
        End Function

        Public Sub Dispose()
        End Sub
    End Class

End Namespace
