' Wraps the winmm MIDI API for devices numbered 1 and 2, whose state lives in the shared tGer
' array, where the combo position is kept as InDev or OutDev and 0 means off. Opening an input
' registers MidiIN_Proc as the callback. It raises Data_Recived, and Data_Rec copies each message
' into qMM. Data_Rec2 decodes one such message: MTC quarter frames go to SetMidiTime and sysex
' buffers go to ManageMidiLong, and both end in SetPlayPos and the frmMidi form. Sysex input uses
' a pinned 1024-byte pool split into 32-byte slots, eight per device, each with its own header
' that is requeued after every delivery while AddBuffer is set. SetPlayCursor turns milliseconds
' into MMC locate messages at 40 ms per frame.
Imports System.Runtime.InteropServices

Public Class CMidi

#Region "MidiIn"

    ''' <summary>
    ''' Each Declare is a direct winmm import, and several of the Short-parameter wrappers below
    ''' share their names. VB picks the wrapper for a Short argument and the import for an Integer
    ''' one, so the argument's type decides which code runs.
    ''' </summary>
    Public Declare Function midiInOpen Lib "winmm.dll" (ByRef lphMidiIn As Integer, ByVal uDeviceID As Integer, ByVal dwCallback As MidiIN_ProcDelegate, ByVal dwInstance As Integer, ByVal dwFlags As Integer) As Integer
    Public Declare Function midiInStart Lib "winmm.dll" (ByVal hMidiIn As Integer) As Integer
    Public Declare Function midiInGetNumDevs Lib "winmm.dll" () As Integer
    Public Declare Function midiInGetDevCaps Lib "winmm.dll" Alias "midiInGetDevCapsA" (ByVal uDeviceID As Integer, ByRef lpCaps As MidiInCaps, ByVal uSize As Integer) As Integer
    Public Declare Function midiInPrepareHeader Lib "WINMM.DLL" (ByVal hMidiIn As Integer, ByRef lpMidiInHdr As MIDIHDR, ByVal uSize As Integer) As Integer
    Public Declare Function midiInUnprepareHeader Lib "WINMM.DLL" (ByVal hMidiIn As Integer, ByRef lpMidiInHdr As MIDIHDR, ByVal uSize As Integer) As Integer
    Public Declare Function midiInAddBuffer Lib "WINMM.DLL" (ByVal hMidiIn As Integer, ByRef lpMidiInHdr As MIDIHDR, ByVal uSize As Integer) As Integer
    Public Declare Function midiInReset Lib "winmm.dll" (ByVal hMidiIn As Integer) As Integer
    Public Declare Function midiInStop Lib "winmm.dll" (ByVal hMidiIn As Integer) As Integer
    Public Declare Function midiInClose Lib "winmm.dll" (ByVal hMidiIn As Integer) As Integer
    Public Declare Function midiInGetErrorText Lib "winmm.dll" Alias "midiInGetErrorTextA" (ByVal err As Integer, ByVal lpText As String, ByVal uSize As Integer) As Integer

    Public Declare Function midiStreamOpen Lib "winmm.dll" (ByRef phms As Integer, ByRef puDeviceID As Integer, ByVal cMidi As Integer, ByVal dwCallback As Integer, ByVal dwInstance As Integer, ByVal fdwOpen As Integer) As Integer
    Public Declare Function midiStreamClose Lib "winmm.dll" (ByVal hms As Integer) As Integer
    Public Declare Function midiStreamOut Lib "winmm.dll" (ByVal hms As Integer, ByRef pmh As MIDIHDR, ByVal cbmh As Integer) As Integer
    Public Declare Function midiStreamRestart Lib "winmm.dll" (ByVal hms As Integer) As Integer


    Private Shared nMidiIN_ProcDelegate As MidiIN_ProcDelegate = AddressOf MidiIN_Proc  'Das ist äußerst wichtig, damit der GC nicht zuschlägt!
    ''' <summary>
    ''' Receives the handle from each open call and is shared by both devices, so later calls read
    ''' the per-device copy stored in tGer instead.
    ''' </summary>
    Private Shared MidiInHandle As Integer
    Private Shared MidiOutHandle As Integer


    ''' <summary>
    ''' Receive pool of 32 slots of 32 bytes, where slot i starts at byte i*32 and is described by
    ''' tMidiHdr(i). It is pinned so the addresses handed to winmm stay fixed.
    ''' </summary>
    Public Shared SysexMemory(1023) As Byte
    Public Shared gchData As GCHandle = GCHandle.Alloc(SysexMemory, GCHandleType.Pinned)

    Private Shared DevI() As MidiInCaps
    ''' <summary>
    ''' Holds one header per SysexMemory slot, and index i always describes slot i.
    ''' </summary>
    Public Shared tMidiHdr(31) As MIDIHDR
    ' Pinned like SysexMemory: winmm keeps the address of each queued header and writes to it.
    Public Shared gchHdr As GCHandle = GCHandle.Alloc(tMidiHdr, GCHandleType.Pinned)
    ''' <summary>
    ''' Device table indexed by GerNr. Entries 1 and 2 are used because the open, close and sysex
    ''' routines reject numbers below 1.
    ''' </summary>
    Public Shared tGer(2) As GeraetType

    ''' <summary>
    ''' Holds MidiMessageType values added by Data_Rec, in arrival order.
    ''' </summary>
    Public Shared qMM As New Queue

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure MidiInCaps
        Public wMid As Short
        Public wPid As Short
        Public vDriverVersion As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
        Public szPname As String
    End Structure

#Region "Controls mit MidiIn verbinden"

    ''' <summary>
    ''' Puts "Aus" at index 0 and then one name per input device, so a device id equals its combo
    ''' index minus 1, the mapping midiInOpen reverses. If any caps query fails, the error is shown
    ''' and the combo keeps its old items.
    ''' </summary>
    Public Shared Sub ListInDevs(ByVal c As ComboBox)
        Dim n As Short
        Dim DevCount As Short = midiInGetNumDevs()
        Dim sDevName As String
        Dim err As Short

        ReDim DevI(DevCount - 1)
        For n = 0 To DevCount - 1
            err = midiInGetDevCaps(n, DevI(n), 52)
            If err Then ShowMidiInErr(err) : Exit Sub
        Next
        c.Items.Clear()
        c.Items.Add("Aus")
        For n = 0 To DevCount - 1
            sDevName = DevI(n).szPname
            c.Items.Add(sDevName)
        Next
    End Sub

#End Region

#Region "MidiIn Initialisieren, Laufen lassen, Beenden"

    ''' <summary>
    ''' Opens and starts the input device chosen in tGer(GerNr).InDev. Returns False for GerNr below
    ''' 1, for InDev 0, or after showing a winmm error, and returns True once a nonzero handle is
    ''' stored.
    ''' </summary>
    Public Shared Function midiInOpen(ByVal GerNr As Short) As Boolean
        Dim n As Short
        Dim l As Integer
        If GerNr < 1 Then Return False
        ' Closing first means reopening a device does not leave the old handle open. Closing sets
        ' InDev to "Aus", so the device is read before and put back after.
        n = tGer(GerNr).InDev - 1
        midiInClose(GerNr)
        tGer(GerNr).InDev = n + 1
        If n < 0 Then Return False
        ' &H30000 is CALLBACK_FUNCTION, so winmm calls the delegate kept in nMidiIN_ProcDelegate
        ' for every input event. dwInstance is 0, so devices are later told apart by handle in
        ' GetGerNrFromInHandle.
        l = midiInOpen(MidiInHandle, n, nMidiIN_ProcDelegate, 0, &H30000)
        If l Then ShowMidiInErr(l) : Return False
        tGer(GerNr).InHandle = MidiInHandle
        '
        l = midiInStart(MidiInHandle)
        If l Then ShowMidiInErr(l) : Return False
        Return Not (MidiInHandle = 0)
    End Function


    Public Delegate Sub MidiIN_ProcDelegate(ByVal hmIN As Integer, ByVal wMsg As Integer, ByVal dwInstance As Integer, ByVal dwParam1 As Integer, ByVal dwParam2 As Integer)
    ''' <summary>
    ''' Runs on the thread winmm uses for callbacks and does nothing but raise Data_Recived with the
    ''' arguments unchanged.
    ''' </summary>
    Public Shared Sub MidiIN_Proc(ByVal hmIN As Integer, ByVal wMsg As Integer, ByVal dwInstance As Integer, ByVal dwParam1 As Integer, ByVal dwParam2 As Integer)
        RaiseEvent Data_Recived(hmIN, wMsg, dwInstance, dwParam1, dwParam2)
    End Sub

    ''' <summary>
    ''' Stops and closes device GerNr's input and marks it off. Clearing MMCRecive first takes back
    ''' and unprepares any queued sysex buffers before the handle closes. A device without a handle
    ''' is left untouched, its InDev included.
    ''' </summary>
    Public Shared Sub midiInClose(ByVal GerNr As Short)
        Dim n, err As Integer
        If GerNr < 1 Then Exit Sub
        n = tGer(GerNr).InHandle
        If n = 0 Then Exit Sub
        If Not n = 0 Then
            MMCRecive(GerNr) = False
            err = midiInStop(n)
            If err Then ShowMidiInErr(err, "midiInStop")
            ' n is an Integer, so this calls the winmm import and not this wrapper.
            err = midiInClose(n)
            If err Then ShowMidiInErr(err, "midiInClose")
            tGer(GerNr).InDev = 0
            tGer(GerNr).InHandle = 0
        End If
    End Sub

    ''' <summary>
    ''' Fetches winmm's text for ErrNr into a buffer of 255 spaces and shows it in a modal critical
    ''' box; any padding after the text stays in it.
    ''' </summary>
    Public Shared Sub ShowMidiInErr(ByVal ErrNr As Short, Optional ByVal FehlerHeader As String = "MidiIn-Fehler")
        Dim t As String
        t = Space(255)
        midiInGetErrorText(ErrNr, t, 255)
        MsgBox(t, MsgBoxStyle.Critical, FehlerHeader)
    End Sub

#End Region

#End Region

#Region "MidiOut"

    Public Declare Function MIDIOutOpen Lib "winmm.dll" Alias "midiOutOpen" (ByRef lphMidiOut As Integer, ByVal uDeviceID As Integer, ByVal dwCallback As Integer, ByVal dwInstance As Integer, ByVal dwFlags As Integer) As Integer
    Public Declare Function midiOutGetNumDevs Lib "winmm" () As Integer
    Public Declare Function midiOutGetDevCaps Lib "winmm.dll" Alias "midiOutGetDevCapsA" (ByVal uDeviceID As Integer, ByRef lpCaps As MidiOutCaps, ByVal uSize As Integer) As Integer
    Public Declare Function midiOutPrepareHeader Lib "winmm.dll" (ByVal hMidiOut As Integer, ByRef lpMidiOutHdr As MIDIHDR, ByVal uSize As Integer) As Integer
    Public Declare Function midiOutUnprepareHeader Lib "winmm.dll" (ByVal hMidiOut As Integer, ByRef lpMidiOutHdr As MIDIHDR, ByVal uSize As Integer) As Integer
    Public Declare Function midiOutShortMsg Lib "winmm.dll" (ByVal hMidiOut As Integer, ByVal dwMsg As Integer) As Integer
    Public Declare Function midiOutLongMsg Lib "winmm.dll" (ByVal hMidiOut As Integer, ByRef lpMidiOutHdr As MIDIHDR, ByVal uSize As Integer) As Integer
    Public Declare Function midiOutClose Lib "winmm.dll" (ByVal hMidiOut As Integer) As Integer
    Public Declare Function midiOutGetErrorText Lib "winmm.dll" Alias "midiOutGetErrorTextA" (ByVal err As Integer, ByVal lpText As String, ByVal uSize As Integer) As Integer

    ''' <summary>
    ''' Per-device state. InDev and OutDev hold device id plus 1, the handles are 0 while closed,
    ''' Status 2 makes SetPlayCursor wrap its locate, and AddBuffer says whether sysex buffers get
    ''' requeued.
    ''' </summary>
    Public Structure GeraetType
        Public Beschreibung As String
        Public InDev As Short
        Public InHandle As Integer
        Public OutDev As Short
        Public OutHandle As Integer
        Public PlayTime As Integer
        Public RecTime As Integer
        Public RecChanged As Integer
        Public PlayChanged As Integer
        Public Status As Short
        Public RecCtrl As Boolean
        Public GetSysex As Boolean
        Public AddBuffer As Boolean
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure MidiOutCaps
        Public wMid As Short
        Public wPid As Short
        Public vDriverVersion As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
        Public szPname As String
        Public wTechnology As Short
        Public wVoices As Short
        Public wNotes As Short
        Public wChannelMask As Short
        Public dwSupport As Integer
    End Structure

    ''' <summary>
    ''' Builds the same "Aus"-first list for output devices. A device whose caps query returns
    ''' nonzero is not listed, and every other entry sits at device id plus 1.
    ''' </summary>
    Public Shared Sub ListOutDevs(ByVal c As ComboBox)
        Dim n As Int32
        Dim caps As MidiOutCaps = New MidiOutCaps
        c.Items.Clear()
        c.Items.Add("Aus")
        For n = 0 To midiOutGetNumDevs() - 1
            If midiOutGetDevCaps(n, caps, 52) = 0 Then
                c.Items.Add(caps.szPname)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Follows the same read, close, restore order as midiInOpen. Flags 0 opens the device without
    ''' a callback.
    ''' </summary>
    Public Shared Function MIDIOutOpen(ByVal GerNr As Short) As Boolean
        Dim err As Int32
        Dim n As Short
        ' Closing sets OutDev to "Aus", so the device is read before and put back after.
        n = tGer(GerNr).OutDev - 1
        midiOutClose(GerNr)
        tGer(GerNr).OutDev = n + 1
        If tGer(GerNr).OutDev = 0 Then Return False
        err = MIDIOutOpen(MidiOutHandle, n, 0, 0, 0)
        If err Then ShowMidiOutError(err) : Return False
        tGer(GerNr).OutHandle = MidiOutHandle
        Return Not (MidiOutHandle = 0)
    End Function

    Public Shared Sub MidiOutShort(ByVal GerNr As Short, ByVal md_1 As Short, ByVal md_2 As Short, ByVal md_3 As Short)
        Dim err As Integer
        Dim iHdl As Integer
        '
        iHdl = tGer(GerNr).OutHandle
        If iHdl = 0 Then Exit Sub
        ' Packs the three bytes into one dword with the status byte lowest: 90, 3C, 7F becomes
        ' &H7F3C90. Nothing is sent while the device is closed.
        err = midiOutShortMsg(iHdl, md_3 * &H10000 + md_2 * &H100 + md_1)
        If err Then
            ShowMidiOutError(err)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Closes device GerNr's output and marks it off. With no handle open, OutDev is left as it is.
    ''' </summary>
    Public Shared Sub midiOutClose(ByVal GerNr As Short)
        Dim iHdl, err As Integer
        If GerNr < 1 Then Exit Sub
        iHdl = tGer(GerNr).OutHandle
        If Not iHdl = 0 Then
            err = midiOutClose(iHdl)
            If err Then ShowMidiOutError(err)

            tGer(GerNr).OutDev = 0
            tGer(GerNr).OutHandle = 0
        End If
    End Sub

    Public Shared Sub ShowMidiOutError(ByVal ErrNr As Short, Optional ByVal FehlerHeader As String = "MidiOut-Fehler")
        Dim t As String
        t = Space(128)
        midiOutGetErrorText(ErrNr, t, 128)
        MsgBox(t, MsgBoxStyle.Critical, FehlerHeader)
    End Sub

    ''' <summary>
    ''' Sends a whole byte array, usually a sysex message. The array stays pinned while its header
    ''' is prepared, sent and unprepared so lpData keeps pointing at it, and each failing stage
    ''' shows its own caption.
    ''' </summary>
    Public Shared Sub MidiOutLong(ByVal GerNr As Short, ByVal MidiBytes As Byte())
        Dim x As MIDIHDR
        Dim iHdl, n As Integer
        Dim h As GCHandle
        iHdl = tGer(GerNr).OutHandle
        If iHdl = 0 Then Exit Sub
        h = GCHandle.Alloc(MidiBytes, GCHandleType.Pinned)
        x.lpData = h.AddrOfPinnedObject.ToInt32
        x.dwBufferLength = MidiBytes.Length
        x.dwFlags = 0
        n = midiOutPrepareHeader(iHdl, x, Len(x))
        If n Then
            ShowMidiOutError(n, "PrepareHeader")
            h.Free()
            Exit Sub
        End If
        n = midiOutLongMsg(iHdl, x, Len(x))
        If n Then
            ShowMidiOutError(n, "MidiOutLongMsg")
            midiOutUnprepareHeader(iHdl, x, Len(x))
            h.Free()
            Exit Sub
        End If
        n = midiOutUnprepareHeader(iHdl, x, Len(x))
        If n Then
            ShowMidiOutError(n, "UnprepareHeader")
            Exit Sub
        End If
        h.Free()
    End Sub

#End Region

#Region "SystemExclusiv"

    ''' <summary>
    ''' Seven Int32 fields, 28 bytes. Pointers held as Int32 match winmm's layout only in a 32-bit
    ''' process. AddBuffer stores the slot index in dwUser.
    ''' </summary>
    Public Structure MIDIHDR
        Dim lpData As Int32    'A pointer to locked data buffer.
        Dim dwBufferLength As Int32   'Length of data buffer.
        Dim dwBytesRecorded As Int32   'Used for input only.
        Dim dwUser As Int32   'For client's use.
        Dim dwFlags As Int32 'One or more of the MHDR_* constants.
        Dim lpNext As Int32    'Reserved; must be zero.
        Dim Reserved As Int32    'Reserved; must be zero.
    End Structure

    ''' <summary>
    ''' Returns -2 for GerNr below 1, -1 for a closed input, and otherwise midiInStart's result. For
    ''' example, GerNr 2 queues slots 8 to 15, and slot 8 starts at byte 256 of SysexMemory.
    ''' </summary>
    Public Shared Function SysexInStart(ByVal iGerNr As Short) As Int32
        Dim InHandle, n As Int32
        Dim BufferNr As Short
        '
        If iGerNr < 1 Then Return -2
        InHandle = tGer(iGerNr).InHandle
        If InHandle = 0 Then Return -1
        BufferNr = (iGerNr - 1) * 8 'Ab hier die ersten acht Buffer dieser Ein-Instanz
        tGer(iGerNr).AddBuffer = True
        For n = BufferNr To BufferNr + 7
            AddBuffer(n, InHandle, True)
        Next
        '
        SysexInStart = midiInStart(InHandle)
        If SysexInStart Then ShowMidiInErr(SysexInStart, "midiInStart")
    End Function

    ''' <summary>
    ''' Uses the same -2 and -1 returns as SysexInStart, and otherwise returns the last winmm
    ''' result.
    ''' </summary>
    Public Shared Function SysexInStop(ByVal iGerNr As Short) As Int32
        Dim Handle, n As Integer
        Dim BufferNr, iBuf As Short
        '
        If iGerNr < 1 Then Return -2
        Handle = tGer(iGerNr).InHandle
        If Handle = 0 Then Return -1
        BufferNr = (iGerNr - 1) * 8 'Ab hier die ersten acht Buffer dieser Ein-Instanz
        '
        n = midiInReset(Handle)
        If n Then ShowMidiInErr(n, "midiInReset") : Return n
        n = midiInStop(Handle)
        If n Then ShowMidiInErr(n, "midiInStop") : Return n
        For iBuf = BufferNr To BufferNr + 7
            n = midiInUnprepareHeader(Handle, tMidiHdr(iBuf), Len(tMidiHdr(iBuf)))
            If n Then
                ShowMidiInErr(n, "midiInUnprepareHeader: " & BufferNr)
                Exit Function
            End If
        Next
        Return n
    End Function

    ''' <summary>
    ''' Prepares and queues header iNr. Length, dwUser and lpData are written only on the first call
    ''' for a slot. Later calls from Data_Rec2 reuse them and only clear the byte count and flags
    ''' winmm set on delivery.
    ''' </summary>
    Private Shared Sub AddBuffer(ByVal iNr As Int32, ByVal InHandle As Int32, Optional ByVal Erstmals As Boolean = False)
        Dim iLen As Int16 = 32
        Dim lpAddr, Length, n As Int32
        '
        lpAddr = gchData.AddrOfPinnedObject.ToInt32 + (iNr * iLen)
        With tMidiHdr(iNr)
            If Erstmals Then
                .dwBufferLength = iLen
                .dwUser = iNr
                .lpData = lpAddr
            End If
            .dwBytesRecorded = 0
            .dwFlags = 0
        End With
        ' Seven Int32 fields give 28 bytes.
        Length = System.Runtime.InteropServices.Marshal.SizeOf(tMidiHdr(iNr))
        n = midiInPrepareHeader(InHandle, tMidiHdr(iNr), Length)
        If n Then ShowMidiInErr(n, "midiInPrepareHeader") : Exit Sub
        n = midiInAddBuffer(InHandle, tMidiHdr(iNr), Length)
        If n Then ShowMidiInErr(n, "midiInAddBuffer") : Exit Sub
    End Sub

#End Region

#Region "Data_Rec"

    Public Structure MidiMessageType
        Public InHandle As Integer
        Public wMsg As Integer
        Public Instance As Integer
        Public Param1 As Integer
        Public Param2 As Integer
    End Structure

    ''' <summary>
    ''' Only copies the five callback values into qMM. The fields line up one to one with
    ''' Data_Rec2's parameters.
    ''' </summary>
    Public Shared Sub Data_Rec(ByVal hmIN As Integer, ByVal wMsg As Integer, ByVal dwInstance As Integer, ByVal dwParam1 As Integer, ByVal dwParam2 As Integer) Handles Me.Data_Recived
        Dim NewMsg As New MidiMessageType
        NewMsg.InHandle = hmIN
        NewMsg.wMsg = wMsg
        NewMsg.Instance = dwInstance
        NewMsg.Param1 = dwParam1
        NewMsg.Param2 = dwParam2
        qMM.Enqueue(NewMsg)
    End Sub
    ''' <summary>
    ''' Decodes one message using the input handle it came from, and drops messages from handles not
    ''' in tGer. Only MIM_DATA and MIM_LONGDATA do anything; the other winmm input codes are matched
    ''' and ignored.
    ''' </summary>
    Public Shared Sub Data_Rec2(ByVal hmIN As Integer, ByVal wMsg As Integer, ByVal dwInstance As Integer, ByVal dwParam1 As Integer, ByVal dwParam2 As Integer)
        Dim GerNr As Short = GetGerNrFromInHandle(hmIN)
        If GerNr < 1 Then Exit Sub
        Select Case wMsg
            Case &H3C1
            Case &H3C2
            Case &H3C3 'MIM_DATA
                ' dwParam1 holds the status, first and second data bytes from low to high. For
                ' example, &H2AF1 gives status &HF1, then &H2A, then 0.
                Dim msg As Short = dwParam1 Mod &H100
                Dim md_1 As Short = (dwParam1 \ &H100) Mod &H100
                Dim md_2 As Short = (dwParam1 \ &H10000&) Mod &H100
                ' These arrive as ManageMidiShort's md_1, md_2 and md_3, so there md_1 is the
                ' status byte.
                ManageMidiShort(GerNr, msg, md_1, md_2)
            Case &H3C4 'MIM_LONGDATA
                ' dwParam1 is the address of the header winmm just returned. PtrToStructure copies
                ' it, and dwUser gives back the slot index AddBuffer stored.
                Dim pHdr As System.IntPtr = dwParam1
                Dim t As MIDIHDR = Marshal.PtrToStructure(pHdr, GetType(MIDIHDR))
                Dim iBuffNr As Int32 = t.dwUser
                If iBuffNr > 999 Then iBuffNr = 0
                'Länge von der Midi-Message nicht abhängig machen MSGLEN-1, immer bis zum End-Flag 0xF7 interpretieren
                Dim Bytes As Byte() = GetSysexPart(iBuffNr, t.dwBytesRecorded)
                ' Buffers are requeued only while AddBuffer is set. MMCRecive clears it before
                ' calling SysexInStop, so buffers handed back by midiInReset are not queued again.
                If tGer(GerNr).AddBuffer Then
                    AddBuffer(iBuffNr, hmIN)
                End If
                If t.dwBytesRecorded > 0 And t.lpData > 0 Then
                    ManageMidiLong(GerNr, Bytes)
                End If
            Case &H3C5
            Case &H3C6
            Case &H3C7
            Case &H3C8
            Case &H3C9
            Case &H3CA
            Case &H3CB
            Case &H3CC
        End Select
    End Sub

    ''' <summary>
    ''' Acts only on messages of six or more bytes that begin with F0, end with F7 and have 6 at
    ''' index 3. Index 4 selects the action passed to frmMidi for device iGerNr.
    ''' </summary>
    Public Shared Sub ManageMidiLong(ByVal iGerNr As Short, ByVal Bytes As Byte())
        ' iLetzter is the upper bound, not the count, so "iLetzter < 5" rejects messages shorter
        ' than six bytes.
        Dim iLetzter As Short = UBound(Bytes)
        If iLetzter < 5 Then Exit Sub
        If (Not Bytes(0) = 240) Or (Not Bytes(iLetzter) = 247) Then Exit Sub
        If Bytes(3) = 6 Then
            Select Case Bytes(4)
                Case 1 'Aufnahme-Stop
                    ' tTM.IgnoreMidiInStop suppresses only command 1, and command 2 acts only
                    ' while tTM.AbspielModus is set.
                    If tTM.IgnoreMidiInStop Then Exit Sub
                    frmMidi.SetGerStatus(0, iGerNr, 3)
                Case 9 'Aufnahme starten
                    frmMidi.SetGerStatus(1, iGerNr, 3)
                Case 2 'Stoppen
                    If tTM.AbspielModus Then frmMidi.SetGerStatus(2, iGerNr, 0)
                Case 6 'Wiedergabe starten
                    frmMidi.SetGerStatus(3, iGerNr, 3)
                Case 7 'Locate
                Case 68 'Locate Absolute
                    ' Locate needs at least 12 bytes. Hours, minutes, seconds and frames sit at
                    ' indexes 7 to 10, the same layout SetPlayCursor builds.
                    If iLetzter < 11 Then Exit Sub 'Längenkontrolle
                    ' Mod 32 keeps the five hour bits of the MMC hour byte and drops the
                    ' frame-rate bits above them.
                    SetPlayPos(iGerNr, Bytes(7) Mod 32, Bytes(8), Bytes(9), Bytes(10))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reads iLen bytes from unmanaged memory as an ANSI string, then turns each character back
    ''' into a byte with Asc.
    ''' </summary>
    Public Shared Function GetBytesFromMemory(ByVal Adr As IntPtr, ByVal iLen As Short) As Byte()
        Dim t As String = Marshal.PtrToStringAnsi(Adr, iLen)
        Dim b(iLen - 1) As Byte
        Dim n As Short
        For n = 1 To iLen
            b(n - 1) = CByte(Asc(Mid(t, n, 1)))
        Next
        Return b
    End Function

    ''' <summary>
    ''' Returns the first iLen bytes of slot iNr. For example, slot 9 with 6 bytes recorded copies
    ''' SysexMemory(288) to (293). An iLen of 0 gives an empty array.
    ''' </summary>
    Private Shared Function GetSysexPart(ByVal iNr As Short, ByVal iLen As Short) As Byte()
        Dim h As Short
        Dim t(iLen - 1) As Byte
        Dim n As Short
        h = iNr * 32
        For n = 0 To iLen - 1
            t(n) = SysexMemory(n + h)
        Next
        Return t
    End Function

    ''' <summary>
    ''' Handles only MTC quarter frames, status &amp;HF1, by passing their data byte to SetMidiTime.
    ''' Every other short message is ignored.
    ''' </summary>
    Public Shared Sub ManageMidiShort(ByVal iGerNr As Short, ByVal md_1 As Short, ByVal md_2 As Short, ByVal md_3 As Short)
        Select Case md_1
            Case &HF1
                SetMidiTime(iGerNr, md_2)
        End Select
    End Sub

    ''' <summary>
    ''' Parses space-separated hex bytes such as "F0 7F 7F 06 01 F7". Fewer than three tokens are
    ''' ignored, exactly three go out as a short message, and more go out as a long one. A token
    ''' above FF makes CByte raise an overflow.
    ''' </summary>
    Public Shared Sub MidiSend(ByVal GerNr As Short, ByVal MidiString As String)
        Dim t() As String
        Dim Bytes() As Byte
        Dim n, m As Int32
        t = Split(MidiString, " ")
        m = UBound(t)
        If m < 2 Then Exit Sub
        ReDim Bytes(m)
        For n = 0 To m
            Bytes(n) = CByte(Val("&h" & t(n)))
        Next
        If m <= 2 Then
            MidiOutShort(GerNr, Bytes(0), Bytes(1), Bytes(2))
        Else
            MidiOutLong(GerNr, Bytes)
        End If
    End Sub

    ''' <summary>
    ''' Moves playback to ms. GerNr -1 takes the device from the combo selection. A device of 0 or
    ''' less moves the embedded player, in seconds, and a device above 0 is sent an MMC locate.
    ''' </summary>
    Public Shared Sub SetPlayCursor(ByVal ms As Int32, Optional ByVal GerNr As Short = -1)
        Dim MidiCode() As Byte
        Dim ms_keep As Integer = ms
        If GerNr = -1 Then GerNr = frmMidi.cboAuswahl.SelectedIndex
        If GerNr <= 0 Then
            'Damit PlayerPos nicht nur von Midi-Ereignissen gesetzt wird, sondern auch vom AXPlayer
            frmPlayer.AxPlayer.Ctlcontrols.currentPosition = ms / 1000
        ElseIf GerNr > 0 Then
            MidiCode = New Byte() {&HF0, &H7F, &H7F, &H6, &H44, &H6, &H1, &H0, &H0, &H0, &H0, &H0, &HF7}
            ' Splits ms into hours, minutes, seconds and 40 ms frames, subtracting each part as it
            ' goes. For example, 3723400 gives 1 h with 123400 left, then 2 min with 3400 left,
            ' then 3 s with 400 left, and frame 10. ms_keep keeps the original value for
            ' SetPlayPos.
            MidiCode(7) = Int(ms / 3600000)
            ms = ms - MidiCode(7) * 3600000
            MidiCode(8) = Int(ms / 60000)
            ms = ms - MidiCode(8) * 60000
            MidiCode(9) = Int(ms / 1000)
            ms = ms - MidiCode(9) * 1000
            MidiCode(10) = Int(ms / 40)
            ' While Status is 2, the locate is sent between the command-1 and command-2 messages.
            If tGer(GerNr).Status = 2 Then MidiSend(GerNr, "F0 7F 7F 06 01 F7")
            MidiOutLong(GerNr, MidiCode)
            If tGer(GerNr).Status = 2 Then MidiSend(GerNr, "F0 7F 7F 06 02 F7")
        End If
        frmMidi.SetPlayPos(ms_keep, GerNr, 1)
        'Informieren über Position
        If frmMidi.cboAuswahl.Text.StartsWith("#") Then
            ' When the combo text starts with "#" and RecState is -1, each reposition triggers
            ' Remote(0) and then Remote(2).
            Select Case tTM.RecState
                Case -1
                    frmMidi.Remote(0)
                    frmMidi.Remote(2)
            End Select
        End If
    End Sub

#End Region

#Region "SonstigeMidiFunktionen"

    ''' <summary>
    ''' Closes input and then output for every device from 1 to tGer's upper bound; the wrappers
    ''' skip devices that are already closed.
    ''' </summary>
    Public Shared Sub CloseAllDevs()
        Dim n As Short
        For n = 1 To UBound(tGer)
            midiInClose(n)
            midiOutClose(n)
        Next
    End Sub

    ''' <summary>
    ''' Returns milliseconds from the performance counter since the last call with NeuStart True, or
    ''' since counter zero before any such call. The frequency is read once and cached. NeuStart
    ''' moves the start only after the value is computed, so that call still returns the elapsed
    ''' time.
    ''' </summary>
    Public Shared Function GetMS(Optional ByVal NeuStart As Boolean = False) As Double
        Static Freq As Decimal
        Static StartCount As Decimal
        Dim Count As Decimal
        If Freq = 0 Then QueryPerformanceFrequency(Freq)
        QueryPerformanceCounter(Count)
        GetMS = (Count - StartCount) / Freq * 1000
        If NeuStart Then StartCount = Count
    End Function

    ''' <summary>
    ''' Collects MTC quarter frames, where InByte's high nibble names the piece 0 to 7 and its low
    ''' nibble holds the value. Every piece is stored, but a position is reported only when piece 0
    ''' arrives after more than 50 calls since the last report.
    ''' </summary>
    Public Shared Sub SetMidiTime(ByVal iGerNr As Short, ByVal InByte As Short)
        ' Static, so the pieces and the counter persist between calls and are shared by both
        ' devices.
        Static MidiTime(7) As Short
        Static i As Integer = 0
        Dim iArrayPos, iValue As Short
        i += 1
        iArrayPos = Int(InByte / 16)
        iValue = InByte Mod 16
        If iArrayPos < 8 Then
            MidiTime(iArrayPos) = iValue
            If iArrayPos = 0 And i > 50 Then 'da unheimlich schnell millionen von MidiMsg reinflutschen. Bei 1000 ist interner Puffer vom sequenzer randvoll und er wird langsamer. Um den Ablauf zu vergleichmässigen jeden 50. MidiTime senden
                Dim h As Short
                Dim Min, Sek, Fra As Short

                ' Each pair of nibbles rebuilds one byte, low piece first. For example, pieces 0
                ' to 7 = A,0,3,0,2,0,1,2 give 10 frames, 3 s, 2 min and hour byte &H21, whose Mod
                ' 32 is 1.
                h = MidiTime(7) * 16 + MidiTime(6)
                Min = MidiTime(5) * 16 + MidiTime(4)
                Sek = MidiTime(3) * 16 + MidiTime(2)
                Fra = MidiTime(1) * 16 + MidiTime(0)
                SetPlayPos(iGerNr, h Mod 32, Min, Sek, Fra)
                i = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches linearly for the device that owns an input handle and returns 0 when none matches,
    ''' which Data_Rec2 treats as unknown.
    ''' </summary>
    Public Shared Function GetGerNrFromInHandle(ByVal Handle As Int32) As Short
        Dim n As Short
        For n = 1 To UBound(tGer)
            If tGer(n).InHandle = Handle Then
                Return n
            End If
        Next
        Return 0
    End Function

    Public Shared Sub SetPlayPos(ByVal iGerNr As Short, ByVal iHour As Short, ByVal iMin As Short, ByVal iSek As Short, ByVal iFra As Short)
        ' Converts the timecode to ms at 40 ms per frame. For example, 1 h 2 min 3 s 10 frames
        ' gives 3600000 + 120000 + 3000 + 400 = 3723400. frmMidi's position is set only for device
        ' numbers 0 and up, but UpdateControls runs every time.
        Dim ms As Integer = 1000 * 3600 * iHour + 1000 * 60 * iMin + 1000 * iSek + 40 * iFra
        If iGerNr > -1 Then frmMidi.SetPlayPos(ms, iGerNr, 2)
        frmMidi.UpdateControls(-1)
    End Sub

#End Region

#Region "Sub Press_Event"

    ''' <summary>
    ''' Setting the property acts only on a change. True sets AddBuffer and starts sysex input;
    ''' False clears AddBuffer before SysexInStop resets the device and unprepares its buffers.
    ''' </summary>
    Public Shared Property MMCRecive(ByVal GerNr As Short) As Boolean
        'Liest nach einem (MMC)-Record-Start eine vorgegebene Anzahl Bytes von einer vorgegebenen InstanzNr. von Midi ausein
        Get
            Return tGer(GerNr).AddBuffer
        End Get
        Set(ByVal Wert As Boolean)
            If Wert Then
                If Not tGer(GerNr).AddBuffer Then
                    tGer(GerNr).AddBuffer = True
                    SysexInStart(GerNr)
                End If
            ElseIf tGer(GerNr).AddBuffer Then
                tGer(GerNr).AddBuffer = False
                SysexInStop(GerNr)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised by MidiIN_Proc with winmm's callback arguments unchanged; Data_Rec handles it in this
    ''' class.
    ''' </summary>
    Public Shared Event Data_Recived(ByVal hmIN As Integer, ByVal wMsg As Integer, ByVal dwInstance As Integer, ByVal dwParam1 As Integer, ByVal dwParam2 As Integer)

#End Region
End Class
