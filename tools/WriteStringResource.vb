Imports System.IO
Imports Microsoft.Build.Framework

' Writes Source (the page's string resource text) as a Win32 .res file holding one resource:
' type 101, name 101, language 0, as the compiled page's ReadStringResource expects.
Public Class WriteStringResource
    Implements ITask

    Public Property BuildEngine As IBuildEngine Implements ITask.BuildEngine
    Public Property HostObject As ITaskHost Implements ITask.HostObject

    <Required>
    Public Property Source As String

    <Required>
    Public Property Output As String

    Public Function Execute() As Boolean Implements ITask.Execute
        Dim data As Byte() = File.ReadAllBytes(Source)
        Using writer As New BinaryWriter(File.Create(Output))
            ' The empty entry that opens every .res file, then the resource. Each entry: data size,
            ' header size, type, name, data version, memory flags, language, version,
            ' characteristics, then the data padded to 4 bytes.
            For Each entry As Byte() In {New Byte() {}, data}
                Dim id As Integer = If(entry.Length = 0, &HFFFF, &H65FFFF)
                writer.Write(entry.Length)
                writer.Write(32)
                writer.Write(id)
                writer.Write(id)
                writer.Write(0)
                writer.Write(CShort(If(entry.Length = 0, 0, &H30)))
                writer.Write(CShort(0))
                writer.Write(0L)
                writer.Write(entry)
                writer.Write(New Byte((3 - (entry.Length + 3) Mod 4) - 1) {})
            Next
        End Using
        Return True
    End Function

End Class
