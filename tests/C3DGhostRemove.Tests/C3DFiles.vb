'Writes small C3D test files (Intel, 16-bit integers, three frames, two analog samples a frame)
'whose every data value tells which frame, marker or channel it belongs to.
Public Module C3DFiles

    ''' <summary>
    ''' The header numbers these frames 1 to 3 (words 4 and 5), but MarkerValue, AnalogValue and
    ''' Expected count them from 0.
    ''' </summary>
    Public Const Frames As Integer = 3
    Public Const Samples As Integer = 2

    ''' <summary>
    ''' The value is unique to its frame, marker and coordinate while m stays below 500, so m*4+k
    ''' stays under 2000. Frame 2, marker 255, k 3 gives 4000+1020+3 = 5023, which fits in a Short.
    ''' </summary>
    Public Function MarkerValue(ByVal f As Integer, ByVal m As Integer, ByVal k As Integer) As Short
        Return CShort(f * 2000 + m * 4 + k)
    End Function

    ''' <summary>
    ''' The value is always negative, so it never equals a marker value. Frame 1, sample 1, channel
    ''' 0 gives -(100+20+0+1) = -121.
    ''' </summary>
    Public Function AnalogValue(ByVal f As Integer, ByVal s As Integer, ByVal c As Integer) As Short
        Return CShort(-(f * 100 + s * 20 + c + 1))
    End Function

    'Marker and channel i get the label labels(i) and the description "D" & i.
    Public Sub Make(ByVal sPath As String, ByVal markers As String(), ByVal analogs As String())
        Dim prm As New MemoryStream
        ' Group records carry a negative id (POINT -1, ANALOG -2), and the body {0} is an empty
        ' description. Parameters then name their group as 1 or 2.
        Record(prm, "POINT", -1, New Byte() {0})
        Record(prm, "ANALOG", -2, New Byte() {0})
        Record(prm, "USED", 1, Numbers(New Short() {CShort(markers.Length)}, 0))
        Lists(prm, 1, markers)
        Record(prm, "USED", 2, Numbers(New Short() {CShort(analogs.Length)}, 0))
        Lists(prm, 2, analogs)
        Record(prm, "GAIN", 2, Numbers(analogs.Select(Function(a, i) CShort(i + 1)).ToArray(), 1))
        ' DATA_START must hold the block where the data begin, so the block count is taken before
        ' that record is added. The data start at block 2 + nBlocks, after the header block and
        ' the parameter blocks.
        Dim nBlocks As Integer = (prm.Length + 8 + 511) \ 512
        Record(prm, "DATA_START", 1, Numbers(New Short() {CShort(2 + nBlocks)}, 0))

        Dim header(511) As Byte
        ' Word 1 holds the parameter block number 2 in its low byte and the key &H50 in its high
        ' byte, which are the two bytes C3D.Open checks. Word 3 counts analog values per frame,
        ' and word 10 counts samples per frame.
        Dim words As Integer() = {2 + &H5000, markers.Length, analogs.Length * Samples, 1, Frames, 0, 0, 0, 2 + nBlocks, Samples}
        For i As Integer = 0 To words.Length - 1
            BitConverter.GetBytes(CShort(words(i))).CopyTo(header, i * 2)
        Next
        ' Bytes 12 and 20 are words 7-8 and 11-12. A positive scale factor makes C3D.ValueSize
        ' read 16-bit integers, and 100 is the frame rate.
        BitConverter.GetBytes(0.1F).CopyTo(header, 12)
        BitConverter.GetBytes(100.0F).CopyTo(header, 20)
        ' Each record keeps a nonzero offset, so the zero bytes padding the section are what end
        ' the list: C3D.ReadParameters stops on a zero name length. 84 is the Intel processor byte
        ' that Open requires.
        Dim section(nBlocks * 512 - 1) As Byte
        section(1) = &H50
        section(2) = CByte(nBlocks)
        section(3) = 84
        prm.ToArray().CopyTo(section, 4)

        Using fs As New FileStream(sPath, FileMode.Create)
            fs.Write(header, 0, 512)
            fs.Write(section, 0, section.Length)
            Dim data As Short() = Expected(Enumerable.Range(0, markers.Length), Enumerable.Range(0, analogs.Length))
            For Each v As Short In data
                fs.Write(BitConverter.GetBytes(v), 0, 2)
            Next
            ' Mod binds before the minus. For 5 markers and 3 channels, 3 frames of 26 values make
            ' 156 bytes, so 356 bytes of padding follow. An exact multiple of 512 gets a whole
            ' extra block.
            fs.Write(New Byte(511) {}, 0, 512 - data.Length * 2 Mod 512)
        End Using
    End Sub

    'The data values of a file that holds the given markers and channels of a made file.
    Public Function Expected(ByVal markers As IEnumerable(Of Integer), ByVal analogs As IEnumerable(Of Integer)) As Short()
        Dim values As New List(Of Short)
        For f As Integer = 0 To Frames - 1
            For Each m As Integer In markers
                For k As Integer = 0 To 3
                    values.Add(MarkerValue(f, m, k))
                Next
            Next
            For s As Integer = 0 To Samples - 1
                For Each c As Integer In analogs
                    values.Add(AnalogValue(f, s, c))
                Next
            Next
        Next
        Return values.ToArray()
    End Function

    'The data values of a C3D file, as its header places them.
    Public Function Values(ByVal sPath As String) As Short()
        Dim b As Byte() = File.ReadAllBytes(sPath)
        Dim w As Func(Of Integer, Integer) = Function(n) BitConverter.ToInt16(b, (n - 1) * 2)
        ' The header words are read as signed 16-bit, and only 16-bit data values are read. This
        ' suits files with a positive scale factor.
        Dim nValues As Integer = (w(5) - w(4) + 1) * (w(2) * 4 + w(3))
        Return Enumerable.Range(0, nValues).Select(Function(i) BitConverter.ToInt16(b, (w(9) - 1) * 512 + i * 2)).ToArray()
    End Function

    'LABELS and DESCRIPTIONS, 255 entries a parameter, going on in LABELS2, DESCRIPTIONS2, ...
    Private Sub Lists(ByVal prm As MemoryStream, ByVal iGroup As Integer, ByVal labels As String())
        ' (n-1)\255 gives the last part number. 255 labels make one part, 256 make two with the
        ' last label alone in LABELS2, and no labels still make one empty part.
        For iPart As Integer = 0 To Math.Max(0, (labels.Length - 1) \ 255)
            Dim nFirst As Integer = iPart * 255
            Dim sNumber As String = If(iPart = 0, "", CStr(iPart + 1))
            Dim part As String() = labels.Skip(iPart * 255).Take(255).ToArray()
            Record(prm, "LABELS" & sNumber, iGroup, Strings(part))
            ' nFirst keeps description numbers running across parts, so marker 255 gets D255 in
            ' DESCRIPTIONS2.
            Record(prm, "DESCRIPTIONS" & sNumber, iGroup, Strings(part.Select(Function(l, i) "D" & (nFirst + i)).ToArray()))
        Next
    End Sub

    Private Sub Record(ByVal ms As MemoryStream, ByVal sName As String, ByVal iId As Integer, ByVal body As Byte())
        ' The name length is written positive, so no record is locked. iId And &HFF stores a
        ' negative group id as its two's-complement byte: -1 becomes 255.
        ms.WriteByte(CByte(sName.Length))
        ms.WriteByte(CByte(iId And &HFF))
        ms.Write(Text.Encoding.ASCII.GetBytes(sName), 0, sName.Length)
        ' The offset counts from its own first byte to the next record: its own 2 bytes plus the
        ' body.
        ms.Write(BitConverter.GetBytes(CShort(2 + body.Length)), 0, 2)
        ms.Write(body, 0, body.Length)
    End Sub

    Private Function Strings(ByVal items As String()) As Byte()
        ' Each label fills the 8-byte width given as the first dimension, and items.Length is the
        ' second dimension, so one part holds at most 255.
        Dim sText As String = String.Concat(items.Select(Function(s) s.PadRight(8)))
        Dim body As New List(Of Byte) From {&HFF, 2, 8, CByte(items.Length)}
        body.AddRange(Text.Encoding.ASCII.GetBytes(sText))
        body.Add(0)
        Return body.ToArray()
    End Function

    Private Function Numbers(ByVal items As Short(), ByVal nDims As Integer) As Byte()
        ' Type 2 is a 16-bit integer. nDims 0 gives one value (USED, DATA_START), nDims 1 adds a
        ' count byte (GAIN), and the final 0 is an empty description.
        Dim body As New List(Of Byte) From {2, CByte(nDims)}
        If nDims = 1 Then body.Add(CByte(items.Length))
        For Each v As Short In items
            body.AddRange(BitConverter.GetBytes(v))
        Next
        body.Add(0)
        Return body.ToArray()
    End Function

End Module
