' STAND-IN: My.Computer.FileSystem, whose DeleteFile(file, UIOption, RecycleOption) fails in
' Mono's Visual Basic runtime. FileExists, CopyFile and DeleteFile, the members the program
' calls, are handed to Microsoft.VisualBasic.FileIO.FileSystem. Compiled into XNET2SQL1 only
' where the OS is not Windows.
Imports Microsoft.VisualBasic.FileIO

Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As Fichiers
            Get
                Return New Fichiers
            End Get
        End Property
    End Class

    Friend Class Fichiers
        Public Function FileExists(file As String) As Boolean
            Return Microsoft.VisualBasic.FileIO.FileSystem.FileExists(file)
        End Function

        Public Sub CopyFile(sourceFileName As String, destinationFileName As String, overwrite As Boolean)
            Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(sourceFileName, destinationFileName, overwrite)
        End Sub

        Public Sub DeleteFile(file As String, showUI As UIOption, recycle As RecycleOption)
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(file, showUI, recycle)
        End Sub
    End Class

End Namespace
