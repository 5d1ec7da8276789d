' Shared helpers: left and right substrings that clamp an overlong length, reading a whole text
' file into one string, and a blocking pause.
Imports System.IO
Module Allgemein

    'MIDI-Kommunikation
    Structure MidiStackType
        Dim Handle As Integer
        Dim Bytes() As Byte
    End Structure

    Public Sub DoMidi(ByVal tMidi As MidiStackType)


    End Sub

    Public Function vbLeft(ByVal sText As String, ByVal nLen As Integer) As String
        ' Clamping makes "abc" with length 5 return "abc" instead of throwing.
        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(0, nLen)
    End Function

    Public Function vbRight(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then nLen = sText.Length
        ' The start index is the length minus the count, so "abcde" with 2 starts at 3 and gives
        ' "de".
        Return sText.Substring(sText.Length - nLen)
    End Function

    Function ReadText(ByVal sDatei As String) As String
        Dim sText As String = ""
        Dim MyFileInfo As New FileInfo(sDatei)
        Dim MyOutput As StreamReader = MyFileInfo.OpenText
        sText = MyOutput.ReadToEnd
        MyOutput.Close()
        Return sText
    End Function

    Public Sub Warte(ByVal ms As Short)
        ' Blocks the calling thread, and the Short parameter caps a wait at 32767 ms.
        System.Threading.Thread.Sleep(ms)
    End Sub

    Public Sub Test()
    End Sub


End Module
