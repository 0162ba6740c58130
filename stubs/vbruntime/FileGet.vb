' Stand-in for three overloads of Visual Basic's FileGet (Microsoft.VisualBasic.FileSystem), the
' ones the work file is read with. Mono's runtime throws EndOfStreamException when a read passes
' the end of the file, where the program expects the type's zero: calc_stat 3 opens its window
' on a new, empty work file and reads member 1 from it. Every read is handed on to the runtime's
' own FileGet; only that exception becomes a zero. Built into 001_Project (Project.vbproj), where
' it stands before the runtime's FileGet for the calls of its files.
Friend Module FileGetStandIn

    Public Sub FileGet(ByVal FileNumber As Integer, ByRef Value As Short, Optional ByVal RecordNumber As Long = -1)
        Try
            FileSystem.FileGet(FileNumber, Value, RecordNumber)
        Catch ex As IO.EndOfStreamException
            Value = 0
        End Try
    End Sub

    Public Sub FileGet(ByVal FileNumber As Integer, ByRef Value As Single, Optional ByVal RecordNumber As Long = -1)
        Try
            FileSystem.FileGet(FileNumber, Value, RecordNumber)
        Catch ex As IO.EndOfStreamException
            Value = 0
        End Try
    End Sub

    Public Sub FileGet(ByVal FileNumber As Integer, ByRef Value As Byte, Optional ByVal RecordNumber As Long = -1)
        Try
            FileSystem.FileGet(FileNumber, Value, RecordNumber)
        Catch ex As IO.EndOfStreamException
            Value = 0
        End Try
    End Sub

End Module
