' Reads and patches Int32 counters in the binary file named by the shared fileName.
' openFileForOpen opens one FileStream shared by a reader and a writer and stores its length in
' ln. Most methods call it, seek relative to ln, then close everything. writeFile_ModiTms1,
' writeFile_Modi and readFileAll need openFileForOpen to have run first.
Imports System.IO

Public Class ClsBinFile
    Public Shared fileName As String
    Public Shared binWriter As BinaryWriter
    Public Shared binReader As BinaryReader
    Public Shared fStr As FileStream
    Public Shared ln As Long
    Public Shared readBytes() As Byte
    Public Shared oldTimes As Integer
    Public Shared sn As Integer
    Public Shared firstTimes As Integer

    Public Shared Sub openFileForApp()
        binWriter = New BinaryWriter(File.Open(fileName, _
            FileMode.Append))
    End Sub


    Public Shared Sub writeFile_App(ByVal times As Integer)
        binWriter.Write(times)
    End Sub


    Public Shared Sub openFileForOpen()
        fStr = New FileStream(fileName, _
                FileMode.Open)
        binReader = New BinaryReader(fStr)
        binWriter = New BinaryWriter(fStr)
        ' Every offset below is computed from ln; in a 20-byte file, the trailing three Int32
        ' slots start at 8, 12 and 16.
        ln = fStr.Length
    End Sub


    Public Shared Sub writeFile_ModiTms()
        openFileForOpen()
        Dim newTimes As Integer
        newTimes = oldTimes + 1
        ' ln - 8 is the middle of the trailing three Int32 slots, the one readThreeInt32 loads
        ' into oldTimes when those slots end the file.
        binWriter.Seek(ln - 8, SeekOrigin.Begin)
        binWriter.Write(newTimes)
        binWriter.Close()
        fStr.Close()
    End Sub
    Public Shared Sub writeFile_ModiTms1()
        Dim newTimes As Integer
        newTimes = 1
        binWriter.Seek(ln - 8, SeekOrigin.Begin)
        binWriter.Write(newTimes)
        binWriter.Close()
        fStr.Close()
    End Sub

    Public Shared Sub writeFile_ModiSn(ByVal newSn As Integer)
        openFileForOpen()

        binWriter.Seek(ln - 12, SeekOrigin.Begin)
        binWriter.Write(newSn)
        binWriter.Close()
        binReader.Close()
        fStr.Close()
    End Sub


    Public Shared Sub writeFile_Modi(ByVal n As Long, ByVal newV As Byte)
        binWriter.Seek(n, SeekOrigin.Begin)
        binWriter.Write(newV)
        binWriter.Close()
        fStr.Close()

    End Sub

    Public Shared Sub readFileAll()
        On Error Resume Next
        ' ReadBytes returns a new array of at most ln bytes, which replaces the ReDim result.
        ReDim readBytes(ln)
        readBytes = binReader.ReadBytes(ln)
        binReader.Close()
        fStr.Close()
    End Sub

    Public Shared Sub closeF()
        On Error Resume Next
        binWriter.Close()
        binReader.Close()
        fStr.Close()
    End Sub

    Public Shared Sub readTwoInt32()
        openFileForOpen()
        Dim d As Long

        ' The loop runs ln - 8 times, so the two reads take the file's last eight bytes.
        For d = 0 To ln - 9
            Dim temp As Byte
            temp = binReader.ReadByte()
        Next

        sn = binReader.ReadInt32()
        oldTimes = binReader.ReadInt32()

        binReader.Close()
        binWriter.Close()
        fStr.Close()
    End Sub

    Public Shared Sub readThreeInt32(ByVal Locate As Short)
        openFileForOpen()
        Dim d As Long
        ' Skips Locate + 1 bytes, so with Locate = 3 the values are read from offsets 4, 8 and 12.
        For d = 0 To Locate
            Dim temp As Byte
            temp = binReader.ReadByte()
        Next

        sn = binReader.ReadInt32()
        oldTimes = binReader.ReadInt32()
        firstTimes = binReader.ReadInt32()
        binReader.Close()
        binWriter.Close()
        fStr.Close()
    End Sub

End Class
