' Stand-in for the Windows 7 host, built only off Windows: My.Computer.Info.OSFullName answers the
' setting OSFULLNAME (an environment variable), and Mono's own answer where it is not set.
Namespace My

    Partial Friend Class MyComputer

        Public Shadows ReadOnly Property Info As HostComputerInfo
            Get
                Return New HostComputerInfo
            End Get
        End Property
    End Class

    Friend Class HostComputerInfo
        Inherits Global.Microsoft.VisualBasic.Devices.ComputerInfo

        Public Shadows ReadOnly Property OSFullName As String
            Get
                Return If(Environment.GetEnvironmentVariable("OSFULLNAME"), MyBase.OSFullName)
            End Get
        End Property
    End Class
End Namespace
