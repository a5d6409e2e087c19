Imports System.IO

''' <summary>Files and folders under the paths the program builds, and the value stream of saved panels.</summary>
Module FileNameHelper

    ''' <summary>How a SerialStream opens its file.</summary>
    Public Enum SqlStatements
        ReadAccess = 0
        WriteAccess = 1
    End Enum

    ''' <summary>Nonzero when the file exists.</summary>
    Public Function FileExists(ByVal path As String) As Integer
        Return If(Len(path) > 0 AndAlso File.Exists(path), 1, 0)
    End Function
    Public Function CheckFileName(ByVal path As String) As Integer
        Return FileExists(path)
    End Function
    Public Function FolderExists(ByVal path As String) As Boolean
        Return Len(path) > 0 AndAlso Directory.Exists(path)
    End Function
    Public Sub CreateFolder(ByVal path As String)
        Directory.CreateDirectory(path)
    End Sub
    ''' <summary>The length of the file in bytes, 0 when it does not exist.</summary>
    Public Function GetLength(ByVal path As String) As Long
        If FileExists(path) = 0 Then Return 0
        Return New FileInfo(path).Length
    End Function
    Public Function SizeSafe(ByVal path As String) As Long
        Return GetLength(path)
    End Function
    ''' <summary>Deletes the file if it exists.</summary>
    Public Sub KillFile(ByVal path As String)
        If FileExists(path) <> 0 Then File.Delete(path)
    End Sub
    Public Sub CleanUpFile(ByVal path As String)
        KillFile(path)
    End Sub
    ''' <summary>The folder of a chosen file, where the next file dialog starts.</summary>
    Public Function AdjustSearchPath(ByVal path As String) As String
        If Len(path) = 0 Then Return ""
        Return System.IO.Path.GetDirectoryName(path)
    End Function

    Private NameCounter As Integer

    ''' <summary>A file name in the data folder not yet on disk: baseName, the next number, then extension.</summary>
    Public Function BuildFileName(ByVal baseName As String, ByVal extension As String) As String
        Dim fileName As String
        CreateFolder(Globals.DataFolder)
        Do
            NameCounter += 1
            fileName = System.IO.Path.Combine(Globals.DataFolder, baseName & NameCounter.ToString() & extension)
        Loop While FileExists(fileName) <> 0
        Return fileName
    End Function
    Public Function MakeFileName(ByVal baseName As String, ByVal extension As String) As String
        Return BuildFileName(baseName, extension)
    End Function
    Public Function BuildTempFileName(ByVal baseName As String, ByVal extension As String) As String
        Return BuildFileName(baseName, extension)
    End Function

    ''' <summary>Asks for a file to open; "" when the dialog is cancelled.</summary>
    Public Function GetFileName(ByVal title As String, ByVal filter As String) As String
        Using dialog As New OpenFileDialog()
            dialog.Title = title
            Try
                dialog.Filter = filter
            Catch ex As ArgumentException
                dialog.Filter = ""
            End Try
            If Len(Globals.LastFolder) > 0 Then dialog.InitialDirectory = Globals.LastFolder
            If dialog.ShowDialog() <> DialogResult.OK Then Return ""
            Return dialog.FileName
        End Using
    End Function

    ''' <summary>Asks for a folder, starting at folder; the chosen one replaces it, a cancel keeps it.</summary>
    Public Sub AppendMessage(ByRef folder As String, ByVal description As String)
        Using dialog As New FolderBrowserDialog()
            dialog.Description = description
            If Len(folder) > 0 AndAlso Directory.Exists(folder) Then dialog.SelectedPath = folder
            If dialog.ShowDialog() = DialogResult.OK Then folder = dialog.SelectedPath
        End Using
    End Sub

    ''' <summary>Reads record number recordNumber of an open random-access file into record.</summary>
    Public Sub ReadRecord(Of T As Structure)(ByVal fileNumber As Integer, ByVal recordNumber As Integer, ByRef record As T)
        Dim boxed As System.ValueType = record
        FileGet(fileNumber, boxed, recordNumber)
        record = DirectCast(boxed, T)
    End Sub

    ''' <summary>Reads the next value of the stream into value.</summary>
    Public Sub ReadValue(ByVal stream As SerialStream, ByRef value As Object)
        value = stream.ReadNext()
    End Sub
    ''' <summary>Writes value as the next value of the stream.</summary>
    Public Sub WriteValue(ByVal stream As SerialStream, ByVal value As Object)
        stream.WriteNext(value)
    End Sub

End Module

''' <summary>
''' A file of typed values read back in the order they were written (saved panel settings). Each
''' value is a type code followed by its data; Nothing and DBNull are kept as such.
''' </summary>
Friend Class SerialStream

    Private reader As BinaryReader
    Private writer As BinaryWriter

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return reader IsNot Nothing OrElse writer IsNot Nothing
        End Get
    End Property

    ''' <summary>Opens path for reading or writing (a write replaces the file); append adds to an existing file.</summary>
    Public Sub OpenFile(ByVal access As FileNameHelper.SqlStatements, ByVal path As String, ByVal append As Boolean)
        CloseFile()
        Try
            If access = FileNameHelper.SqlStatements.ReadAccess Then
                reader = New BinaryReader(File.OpenRead(path))
            Else
                writer = New BinaryWriter(New FileStream(path, If(append, FileMode.Append, FileMode.Create), FileAccess.Write))
            End If
        Catch ex As IOException
            CloseFile()
        Catch ex As UnauthorizedAccessException
            CloseFile()
        End Try
    End Sub

    Public Sub CloseFile()
        If reader IsNot Nothing Then reader.Close()
        If writer IsNot Nothing Then writer.Close()
        reader = Nothing
        writer = Nothing
    End Sub

    Public Sub WriteNext(ByVal value As Object)
        If value Is Nothing Then
            writer.Write(CByte(0))
        ElseIf IsDBNull(value) Then
            writer.Write(CByte(1))
        ElseIf TypeOf value Is Boolean Then
            writer.Write(CByte(2)) : writer.Write(CBool(value))
        ElseIf TypeOf value Is Short OrElse TypeOf value Is Integer OrElse TypeOf value Is Byte Then
            writer.Write(CByte(3)) : writer.Write(CInt(value))
        ElseIf TypeOf value Is Long Then
            writer.Write(CByte(4)) : writer.Write(CLng(value))
        ElseIf TypeOf value Is Single OrElse TypeOf value Is Double OrElse TypeOf value Is Decimal Then
            writer.Write(CByte(5)) : writer.Write(CDbl(value))
        ElseIf TypeOf value Is Date Then
            writer.Write(CByte(6)) : writer.Write(CDate(value).ToBinary())
        Else
            writer.Write(CByte(7)) : writer.Write(CStr(value))
        End If
    End Sub

    ''' <summary>The next value; past the end of the file it is Nothing.</summary>
    Public Function ReadNext() As Object
        If reader.BaseStream.Position >= reader.BaseStream.Length Then Return Nothing
        Select Case reader.ReadByte()
            Case 1 : Return DBNull.Value
            Case 2 : Return reader.ReadBoolean()
            Case 3 : Return reader.ReadInt32()
            Case 4 : Return reader.ReadInt64()
            Case 5 : Return reader.ReadDouble()
            Case 6 : Return Date.FromBinary(reader.ReadInt64())
            Case 7 : Return reader.ReadString()
            Case Else : Return Nothing
        End Select
    End Function

End Class
