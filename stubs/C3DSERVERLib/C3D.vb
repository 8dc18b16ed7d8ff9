'Stand-in for the outside C3D file component, which can't be had here. Written from the calls of
'FormMain and the public C3D file layout: it opens, edits and saves Intel C3D files whose data are
'16-bit integers or 4-byte floats. Indices of markers, channels, parameters and items start at 0.
Public Class C3D

    Private Class Group
        Public Name As String
        Public Id As Integer
        Public Locked As Boolean
        Public Description As Byte()
    End Class

    Private Class Parameter
        Public Name As String
        Public GroupId As Integer
        Public Locked As Boolean
        Public Type As Integer
        Public Dims As New List(Of Integer)
        Public Data As Byte()
        Public Description As Byte()
    End Class

    'The only file type the stand-in reads and writes: Intel.
    Private Const FileTypeIntel As Integer = 1
    Private Const ProcessorIntel As Byte = 84

    Private m_Header As Byte()
    Private m_Groups As New List(Of Group)
    Private m_Params As New List(Of Parameter)
    Private m_Data As Byte()
    Private m_FirstByte As Byte
    Private m_ParamBlocks As Integer
    Private m_Compress As Integer = 0
    Private m_LastError As String = ""

    Public Function GetVersion() As String
        ' This stub returns a fixed version string no matter what is installed, while the C3D
        ' Server component returns its own version.
        Return "1.144"
    End Function

    'Mode 2 is registered: the stand-in is not.
    Public Function GetRegistrationMode() As Integer
        Return 0
    End Function

    Public Function GetLastError() As String
        Return m_LastError
    End Function

    Public Function GetFileType() As Integer
        ' This stub always returns Intel, while the C3D Server component returns the processor
        ' type of the file it has open.
        Return FileTypeIntel
    End Function

    Public Sub CompressParameterBlocks(ByVal Flag As Integer)
        m_Compress = Flag
    End Sub

    'Reads the whole file into memory. Returns 0 on success, else 1 with the last error set.
    Public Function Open(ByVal FileName As String, ByVal Mode As Integer) As Integer
        Close()
        Try
            If Not File.Exists(FileName) Then Return Fail(String.Format("The file {0} does not exist", FileName))
            Dim b As Byte() = File.ReadAllBytes(FileName)
            If b.Length < 1024 OrElse b(1) <> &H50 OrElse b(0) < 2 Then Return Fail("The file is not a C3D file")
            Dim iStart As Integer = (b(0) - 1) * 512
            If b.Length < iStart + 512 OrElse b(iStart + 1) <> &H50 Then Return Fail("The file is not a C3D file")
            If b(iStart + 3) <> ProcessorIntel Then Return Fail("Only Intel C3D files can be read")
            m_Header = New Byte(511) {}
            Array.Copy(b, m_Header, 512)
            m_FirstByte = b(iStart)
            m_ParamBlocks = b(iStart + 2)
            ReadParameters(b, iStart + 4, Math.Min(b.Length, iStart + m_ParamBlocks * 512))
            Dim iDataStart As Integer = (Word(9) - 1) * 512
            Dim nData As Integer = (Word(5) - Word(4) + 1) * FrameSize()
            If iDataStart < 512 OrElse nData < 0 OrElse iDataStart + nData > b.Length Then Return Fail("The C3D file is truncated")
            m_Data = New Byte(nData - 1) {}
            Array.Copy(b, iDataStart, m_Data, 0, nData)
        Catch ex As Exception
            Return Fail(ex.Message)
        End Try
        Return 0
    End Function

    Public Sub Close()
        m_Header = Nothing
        m_Data = Nothing
        m_Groups.Clear()
        m_Params.Clear()
    End Sub

    Public Function GetNumber3DPoints() As Integer
        Return GetUsed("POINT")
    End Function

    Public Function GetAnalogChannels() As Integer
        Return GetUsed("ANALOG")
    End Function

    'Names are compared without regard to case. Returns -1 when the parameter is missing.
    Public Function GetParameterIndex(ByVal Group As String, ByVal Parameter As String) As Integer
        For Each g As Group In m_Groups
            If String.Compare(g.Name, Group, True) <> 0 Then Continue For
            For i As Integer = 0 To m_Params.Count - 1
                If m_Params(i).GroupId = g.Id AndAlso String.Compare(m_Params(i).Name, Parameter, True) = 0 Then Return i
            Next
        Next
        Return -1
    End Function

    'The Item-th value; for a character array the Item-th string without its padding.
    Public Function GetParameterValue(ByVal Index As Integer, ByVal Item As Integer) As Object
        Dim prm As Parameter = GetParameter(Index)
        If Item < 0 OrElse Item >= GetParameterLength(Index) Then Throw Failure(String.Format("Item {0} of parameter {1} does not exist", Item, prm.Name))
        Dim iAt As Integer = Item * EntrySize(prm)
        Select Case prm.Type
            Case -1
                Return Text.Encoding.ASCII.GetString(prm.Data, iAt, EntrySize(prm)).Trim()
            Case 1
                Return prm.Data(iAt)
            Case 2
                Return BitConverter.ToInt16(prm.Data, iAt)
            Case Else
                Return BitConverter.ToSingle(prm.Data, iAt)
        End Select
    End Function

    'How many values the parameter holds; for a character array, how many strings.
    Public Function GetParameterLength(ByVal Index As Integer) As Integer
        Dim prm As Parameter = GetParameter(Index)
        If EntrySize(prm) = 0 Then Return 0
        Return prm.Data.Length \ EntrySize(prm)
    End Function

    Public Sub DeleteParameter(ByVal Index As Integer)
        GetParameter(Index)
        m_Params.RemoveAt(Index)
    End Sub

    'Removes the marker from every frame and from the point parameters.
    Public Function DeleteMarkerWithParam(ByVal Index As Integer) As Integer
        Dim nUsed As Integer = GetNumber3DPoints()
        If m_Data Is Nothing OrElse Index < 0 OrElse Index >= nUsed Then Throw Failure(String.Format("Marker {0} does not exist", Index))
        Dim nSize As Integer = 4 * ValueSize()
        RemoveFromFrames(New Integer() {Index * nSize}, nSize)
        SetWord(2, Word(2) - 1)
        For Each sName As String In New String() {"LABELS", "DESCRIPTIONS"}
            DeleteEntry("POINT", sName, Index)
        Next
        SetUsed("POINT", nUsed - 1)
        Return 0
    End Function

    'Removes the channel's samples from every frame and its entry from the analog parameters.
    Public Function DeleteAnalogChannelWithParam(ByVal Index As Integer) As Integer
        Dim nUsed As Integer = GetAnalogChannels()
        If m_Data Is Nothing OrElse Index < 0 OrElse Index >= nUsed Then Throw Failure(String.Format("Analog channel {0} does not exist", Index))
        Dim nSamples As Integer = Word(10)
        Dim nChannels As Integer = Word(3) \ Math.Max(nSamples, 1)
        Dim starts As New List(Of Integer)
        For s As Integer = 0 To nSamples - 1
            starts.Add((Word(2) * 4 + s * nChannels + Index) * ValueSize())
        Next
        RemoveFromFrames(starts, ValueSize())
        SetWord(3, Word(3) - nSamples)
        For Each sName As String In New String() {"LABELS", "DESCRIPTIONS", "GAIN", "SCALE", "OFFSET", "UNITS"}
            DeleteEntry("ANALOG", sName, Index)
        Next
        SetUsed("ANALOG", nUsed - 1)
        Return 0
    End Function

    'Writes the header, the parameters and the data, with DATA_START where the data now begin.
    Public Sub SaveFile(ByVal FileName As String, ByVal FileType As Integer)
        If m_Data Is Nothing Then Throw Failure("No file is open")
        If FileType <> FileTypeIntel Then Throw Failure("Only Intel C3D files can be written")
        Dim nBlocks As Integer = (ParameterBytes().Length + 4 + 511) \ 512
        If m_Compress = 0 Then nBlocks = Math.Max(nBlocks, m_ParamBlocks)
        SetWord(9, 2 + nBlocks)
        Dim iIndex As Integer = GetParameterIndex("POINT", "DATA_START")
        If iIndex >= 0 Then BitConverter.GetBytes(CShort(2 + nBlocks)).CopyTo(m_Params(iIndex).Data, 0)
        m_Header(0) = 2
        Dim section(nBlocks * 512 - 1) As Byte
        section(0) = m_FirstByte
        section(1) = &H50
        section(2) = CByte(nBlocks)
        section(3) = ProcessorIntel
        ParameterBytes().CopyTo(section, 4)
        Using fs As New FileStream(FileName, FileMode.Create)
            fs.Write(m_Header, 0, 512)
            fs.Write(section, 0, section.Length)
            fs.Write(m_Data, 0, m_Data.Length)
            Dim nPad As Integer = (512 - m_Data.Length Mod 512) Mod 512
            fs.Write(New Byte(nPad) {}, 0, nPad)
        End Using
    End Sub

    Private Function Fail(ByVal sError As String) As Integer
        Close()
        m_LastError = sError
        Return 1
    End Function

    Private Function Failure(ByVal sError As String) As Exception
        m_LastError = sError
        Return New Exception(sError)
    End Function

    Private Function GetParameter(ByVal Index As Integer) As Parameter
        If Index < 0 OrElse Index >= m_Params.Count Then Throw Failure(String.Format("Parameter {0} does not exist", Index))
        Return m_Params(Index)
    End Function

    Private Shared Function Signed(ByVal b As Byte) As Integer
        If b > 127 Then Return CInt(b) - 256
        Return b
    End Function

    Private Sub ReadParameters(ByVal b As Byte(), ByVal iPos As Integer, ByVal iEnd As Integer)
        While iPos + 1 < iEnd
            Dim nName As Integer = Signed(b(iPos))
            If nName = 0 Then Exit While
            Dim iId As Integer = Signed(b(iPos + 1))
            Dim sName As String = Text.Encoding.ASCII.GetString(b, iPos + 2, Math.Abs(nName))
            Dim p As Integer = iPos + 2 + Math.Abs(nName)
            Dim nOffset As Integer = BitConverter.ToInt16(b, p)
            If iId < 0 Then
                Dim g As New Group With {.Name = sName, .Id = -iId, .Locked = nName < 0}
                g.Description = Slice(b, p + 3, b(p + 2))
                m_Groups.Add(g)
            Else
                Dim prm As New Parameter With {.Name = sName, .GroupId = iId, .Locked = nName < 0}
                prm.Type = Signed(b(p + 2))
                Dim nLength As Integer = Math.Abs(prm.Type)
                For i As Integer = 0 To b(p + 3) - 1
                    prm.Dims.Add(b(p + 4 + i))
                    nLength = nLength * b(p + 4 + i)
                Next
                p = p + 4 + prm.Dims.Count
                prm.Data = Slice(b, p, nLength)
                prm.Description = Slice(b, p + nLength + 1, b(p + nLength))
                m_Params.Add(prm)
            End If
            If nOffset = 0 Then Exit While
            iPos = iPos + 2 + Math.Abs(nName) + nOffset
        End While
    End Sub

    Private Function ParameterBytes() As Byte()
        Dim records As New List(Of Byte())
        For Each g As Group In m_Groups
            Dim body As New MemoryStream
            body.WriteByte(CByte(g.Description.Length))
            body.Write(g.Description, 0, g.Description.Length)
            records.Add(MakeRecord(g.Name, g.Locked, -g.Id, body.ToArray()))
        Next
        For Each prm As Parameter In m_Params
            Dim body As New MemoryStream
            body.WriteByte(CByte(prm.Type And &HFF))
            body.WriteByte(CByte(prm.Dims.Count))
            For Each d As Integer In prm.Dims
                body.WriteByte(CByte(d))
            Next
            body.Write(prm.Data, 0, prm.Data.Length)
            body.WriteByte(CByte(prm.Description.Length))
            body.Write(prm.Description, 0, prm.Description.Length)
            records.Add(MakeRecord(prm.Name, prm.Locked, prm.GroupId, body.ToArray()))
        Next
        Dim ms As New MemoryStream
        For i As Integer = 0 To records.Count - 1
            'The last record's offset is 0.
            If i = records.Count - 1 Then
                Dim iAt As Integer = 2 + Math.Abs(Signed(records(i)(0)))
                records(i)(iAt) = 0
                records(i)(iAt + 1) = 0
            End If
            ms.Write(records(i), 0, records(i).Length)
        Next
        Return ms.ToArray()
    End Function

    Private Shared Function MakeRecord(ByVal sName As String, ByVal bLocked As Boolean, ByVal iId As Integer, ByVal body As Byte()) As Byte()
        Dim ms As New MemoryStream
        ms.WriteByte(CByte(If(bLocked, -sName.Length, sName.Length) And &HFF))
        ms.WriteByte(CByte(iId And &HFF))
        ms.Write(Text.Encoding.ASCII.GetBytes(sName), 0, sName.Length)
        ms.Write(BitConverter.GetBytes(CShort(2 + body.Length)), 0, 2)
        ms.Write(body, 0, body.Length)
        Return ms.ToArray()
    End Function

    Private Shared Function Slice(ByVal b As Byte(), ByVal iStart As Integer, ByVal nLength As Integer) As Byte()
        Dim result(nLength - 1) As Byte
        Array.Copy(b, iStart, result, 0, nLength)
        Return result
    End Function

    'Bytes of one value; of one string for a character array.
    Private Shared Function EntrySize(ByVal prm As Parameter) As Integer
        If prm.Type <> -1 Then Return Math.Abs(prm.Type)
        If prm.Dims.Count = 0 Then Return 1
        Return prm.Dims(0)
    End Function

    Private Function Word(ByVal n As Integer) As Integer
        Return BitConverter.ToUInt16(m_Header, (n - 1) * 2)
    End Function

    Private Sub SetWord(ByVal n As Integer, ByVal iValue As Integer)
        BitConverter.GetBytes(CUShort(iValue)).CopyTo(m_Header, (n - 1) * 2)
    End Sub

    'A negative scale factor in the header means 4-byte float data.
    Private Function ValueSize() As Integer
        If BitConverter.ToSingle(m_Header, 12) < 0 Then Return 4
        Return 2
    End Function

    Private Function FrameSize() As Integer
        Return (Word(2) * 4 + Word(3)) * ValueSize()
    End Function

    Private Function GetUsed(ByVal sGroup As String) As Integer
        Dim iIndex As Integer = GetParameterIndex(sGroup, "USED")
        If iIndex < 0 Then Return 0
        Return CInt(GetParameterValue(iIndex, 0))
    End Function

    Private Sub SetUsed(ByVal sGroup As String, ByVal nUsed As Integer)
        Dim iIndex As Integer = GetParameterIndex(sGroup, "USED")
        If iIndex >= 0 Then BitConverter.GetBytes(CShort(nUsed)).CopyTo(m_Params(iIndex).Data, 0)
    End Sub

    'Cuts nLength bytes at each of the starts out of every frame.
    Private Sub RemoveFromFrames(ByVal starts As IEnumerable(Of Integer), ByVal nLength As Integer)
        Dim nFrame As Integer = FrameSize()
        Dim keep(nFrame - 1) As Boolean
        For j As Integer = 0 To nFrame - 1
            keep(j) = True
        Next
        For Each iStart As Integer In starts
            For j As Integer = iStart To iStart + nLength - 1
                keep(j) = False
            Next
        Next
        Dim ms As New MemoryStream
        For iAt As Integer = 0 To m_Data.Length - 1
            If keep(iAt Mod nFrame) Then ms.WriteByte(m_Data(iAt))
        Next
        m_Data = ms.ToArray()
    End Sub

    'Removes entry nIndex from the list kept in sName, sName2, sName3, ... taken as one list: the
    'later entries move up, so each parameter keeps its number of entries but the last ones.
    Private Sub DeleteEntry(ByVal sGroup As String, ByVal sName As String, ByVal nIndex As Integer)
        Dim chain As New List(Of Parameter)
        Dim entries As New List(Of Byte())
        Dim iIndex As Integer = GetParameterIndex(sGroup, sName)
        While iIndex >= 0
            Dim prm As Parameter = m_Params(iIndex)
            'A single value or string is no list.
            If prm.Dims.Count < If(prm.Type = -1, 2, 1) Then Exit Sub
            chain.Add(prm)
            For k As Integer = 0 To GetParameterLength(iIndex) - 1
                entries.Add(Slice(prm.Data, k * EntrySize(prm), EntrySize(prm)))
            Next
            iIndex = GetParameterIndex(sGroup, sName & (chain.Count + 1))
        End While
        If nIndex >= entries.Count Then Exit Sub
        entries.RemoveAt(nIndex)

        Dim iNext As Integer = 0
        For Each prm As Parameter In chain
            Dim nSize As Integer = EntrySize(prm)
            Dim nTake As Integer = Math.Min(prm.Data.Length \ Math.Max(nSize, 1), entries.Count - iNext)
            Dim data(nTake * nSize - 1) As Byte
            For k As Integer = 0 To nTake - 1
                'Strings taken from a parameter of another width are padded with spaces or cut.
                Dim entry As Byte() = entries(iNext + k)
                If prm.Type = -1 Then
                    For j As Integer = 0 To nSize - 1
                        data(k * nSize + j) = 32
                    Next
                End If
                Array.Copy(entry, 0, data, k * nSize, Math.Min(nSize, entry.Length))
            Next
            iNext = iNext + nTake
            prm.Data = data
            prm.Dims(prm.Dims.Count - 1) = nTake
        Next
    End Sub

End Class

'The batch loop creates the component under this name.
Public Class C3DClass
    Inherits C3D
End Class
