' STAND-IN: replaces My.Application.Deployment (ClickOnce, System.Deployment), which Mono's
' Visual Basic runtime lacks. Compiled into XNET2SQL1 only where the OS is not Windows.
' CurrentVersion answers the program's assembly version.
Namespace My

    Partial Friend Class MyApplication
        Public Shadows ReadOnly Property Deployment As Deploiement
            Get
                Return New Deploiement
            End Get
        End Property
    End Class

    Friend Class Deploiement
        Public ReadOnly Property CurrentVersion As Version
            Get
                Return GetType(Deploiement).Assembly.GetName().Version
            End Get
        End Property
    End Class

End Namespace
