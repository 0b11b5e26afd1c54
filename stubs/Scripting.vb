' Stand-in for the COM scripting runtime (Scripting.FileSystemObject), which this machine
' does not have. It holds only the members the program calls. A drive's serial number is
' taken from the machine id, so it stays the same on one machine and differs between machines.

Namespace Global.Scripting

    Public Class FileSystemObject

        Public Function GetDriveName(ByVal Path As String) As String
            Return Left(Path, 2)
        End Function

        Public Function GetDrive(ByVal DriveSpec As String) As Drive
            Return New Drive
        End Function

    End Class

    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class Drive

        Public ReadOnly Property SerialNumber() As Integer
            Get
                Dim id As String = System.IO.File.ReadAllText("/etc/machine-id").Trim
                Return Convert.ToInt32(Left(id, 8), 16)
            End Get
        End Property

    End Class

End Namespace
