Imports VB = Microsoft.VisualBasic
Imports System.Text

Public Class CReg

  Public Const SOFTWARENAME = "TakeMon"
  ''' <summary>
  ''' The trial check uses a strict greater-than against this value in both VersionsAnalyse and
  ''' DemoAbgelaufen, so day 30 still counts as running and day 31 counts as expired.
  ''' </summary>
  Public Const DEMODAYS = 30
  Public Const HOMEPAGE = "http://www.shop.example/TKMN/index.html"
  Public Const HWCSOFT48 = "ST48"

  Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" _
  (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer _
  As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, _
    ByVal lpMaximumComponentLength As Integer, ByVal lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, _
  ByVal nFileSystemNameSize As Integer) As Integer

  Public Shared SoftwareID As Integer = 11
  ''' <summary>
  ''' Indices line up with s_Versionen, and i_UserVers holds the matching index; index 0 is the demo
  ''' entry, and IsVollversion treats it as not activated.
  ''' </summary>
  Public Shared s_SWC() As String = New String() {"FREE", "TKMN", "TKMM"}
  Public Shared s_Versionen() As String = New String() {"Demoversion", "Vollversion", "Musikerversion"}
  ''' <summary>
  ''' Only used when GetDaysAfterFirstStart writes the first-start metadata.
  ''' </summary>
  Public Shared i_Kategorie As Short = 1

  ''' <summary>
  ''' These are set only by VersionsAnalyse and read by IsVollversion and DemoAbgelaufen, so the
  ''' analysis must run first; Start does that.
  ''' </summary>
  Public Shared i_UserDemoDays As Integer = 0
  Public Shared i_UserVers As Short = 0

  Public Shared Sub Start()

    VersionsAnalyse()

    ' The registration dialog is skipped only when the stored "nba" value is exactly the string
    ' "True".
    If GetSetting("lorlenor", s_SWC(1), "nba") <> "True" Then
      FrmReg.ShowDialog()
    End If

  End Sub

  ''' <summary>
  ''' Builds a German status text and, as a side effect, sets i_UserVers (and i_UserDemoDays on the
  ''' demo path); all values are read from the settings section named by s_SWC(1).
  ''' </summary>
  Public Shared Function VersionsAnalyse() As String

    Dim sb As New StringBuilder

    Dim sCSM As String
    Dim s_Code_Hardware As String = CReg.GetHardwareCode()
    Dim s_Code_Software As String = GetSetting("lorlenor", s_SWC(1), "swc", s_SWC(1))

    sCSM = GetSetting("lorlenor", s_SWC(1), "csm", "")

    ' An empty stored key means demo mode; calling GetDaysAfterFirstStart here also records the
    ' first start when none exists yet.
    If sCSM = "" Then
      'Demoversion: kein CSM generiert
      Dim i_DemoDays_Allover As Integer = GetDaysAfterFirstStart(s_SWC(1))
      i_UserDemoDays = i_DemoDays_Allover
      i_UserVers = 0
      sb.Append("Sie benutzen die " & s_Versionen(0))
      sb.Append(" seit " & i_DemoDays_Allover & " Tagen")
      If i_DemoDays_Allover > CReg.DEMODAYS Then
        sb.Append(" (abgelaufen)")
      End If
      sb.Append(".")

      Return (sb.ToString)
    Else
      'Vollversion
      If sCSM <> CReg.GetDemoCheck(s_Code_Hardware, s_Code_Software) AndAlso (s_Code_Hardware <> HWCSOFT48 _
      Or VB.Len(s_Code_Software) <> 8) Then
        'ungültig freigeschaltet:
        Return ("Der Freischaltschlüssel ist auf diesem Computer ungültig.")
      Else
        'Version gültig: fur welche Version gilt der CSM?
        For i As Short = 0 To VB.UBound(s_SWC, 1) Step 1
          ' A matching code stores its index; if the stored code matches no entry, the loop ends
          ' and the function falls through to the unknown-code message with i_UserVers unchanged.
          If s_Code_Software = s_SWC(i) Then
            i_UserVers = i
            Return ("Sie benutzen die " & s_Versionen(i) & ".")
          End If
        Next i
      End If

    End If

    Return ("Der Softwarecode " & s_Code_Software & " ist dem Programm nicht bekannt.")

  End Function

  Public Shared Function SWCisIntern(ByVal sSWK As String) As Boolean
    ' Starts at index 1, so the index-0 demo code is never reported as internal.
    For i As Short = 1 To VB.UBound(s_SWC, 1) Step 1
      If sSWK = s_SWC(i) Then
        'freigeschaltet oder Testversion
        Return True
      End If
    Next i
    Return False
  End Function

  ''' <summary>
  ''' Derives a 4-character code from the drive's volume serial by reseeding Rnd with the serial's
  ''' digits, so the same drive always yields the same code; "D" is normalised to "D:" and then
  ''' "D:\".
  ''' </summary>
  Public Shared Function GetHardwareCode(Optional ByVal Drive As String = "C:\") As String

    Dim a1 As Short, ValA0 As Integer, vRND As Integer
    Dim Serial As Integer
    Dim buffer As String
    Dim d_name As String
    Dim maxlen As Integer
    Dim flags As Integer
    Dim fssysnam As String
    Dim NewKey As String = ""
    Dim s_HardwareCodeHex As String

    d_name = Space(255)
    fssysnam = Space(255)
    buffer = "DLSTZX10A9YFI6EGP5UOJ4BWVH728MNQRCK3"
    d_name = Space(255)
    If Len(Drive) < 2 Then
      Drive = Drive & ":"
    End If
    If Len(Drive) < 3 Then
      Drive = Drive & "\"
    End If

    ' The return value is ignored; if the call fails, Serial stays 0 and the check below returns
    ' "ERRO".
    Call GetVolumeInformation(Left(Drive, 3), d_name, Len(d_name), Serial, maxlen, flags, fssysnam, Len(fssysnam))

    If InStr(d_name, Chr(0)) > 0 Then d_name = Left(d_name, InStr(d_name, Chr(0)) - 1)
    ' Str puts a leading space before non-negative numbers, so only five digits survive: serial
    ' 123456789 gives " 12345", which Val reads as 12345.
    ValA0 = Val(Left(Str(Math.Abs(Serial)), 6))
    If ValA0 = 0 Then
      GetHardwareCode = "ERRO"
      Exit Function
    End If
    ' A negative argument reseeds Rnd deterministically, which makes the following draws
    ' repeatable.
    vRND = Rnd(-ValA0)

    For a1 = 1 To 4
      ' Rnd(1) lies in [0,1), so the index runs from 1 to 36 and always selects one character of
      ' the 36-character alphabet.
      NewKey = NewKey & Mid(buffer, CInt(Int(36 * Rnd(1) + 1)), 1)
    Next a1
    s_HardwareCodeHex = NewKey

    GetHardwareCode = s_HardwareCodeHex

  End Function

  ''' <summary>
  ''' Reads the text as a base-36 number whose digit values are positions in the alphabet, with the
  ''' first character least significant; unknown characters count as 0, so two characters give pos1
  ''' + 36*pos2.
  ''' </summary>
  Private Shared Function StringToZahl(ByVal RegTxt As String) As Long
    'aus Hex
    Dim Position As Integer, i As Short, Wert%, Gew%
    Dim Chars$
    Gew = 1
    Chars = "DLSTZX10A9YFI6EGP5UOJ4BWVH728MNQRCK3"
    For i = 1 To Len(RegTxt)
      Position = InStr(1, Chars, Mid(RegTxt, i, 1)) - 1
      If Position < 0 Then Position = 0
      Position = Position * Gew
      Wert = Wert + Position
      Gew = Gew * 36
    Next i
    StringToZahl = Wert
  End Function

  Public Shared Function GetDemoCheck(ByVal sHardwareCode As String, ByVal sSoftwareCode As String) As String

    Dim i As Short
    Dim vRND As Short
    Dim s_Buffer = "DLSTZX10A9YFI6EGP5UOJ4BWVH728MNQRCK3"

    Dim Retval As New StringBuilder

    ' The seed combines both codes, so the same hardware/software pair always produces the same 4
    ' characters that VersionsAnalyse compares with the stored key.
    vRND = Rnd(-(StringToZahl(sHardwareCode) + StringToZahl(sSoftwareCode) - 41))

    For i = 1 To 4
      Retval.Append(Mid(s_Buffer, CInt(Int(36 * Rnd(1)) + 1), 1))
    Next
    ' Reseeds from the timer so later Rnd calls elsewhere do not continue this fixed sequence.
    Randomize()

    Return (Retval.ToString)

  End Function

  ''' <summary>
  ''' Returns the days elapsed since the stored first start; the first call stores Now along with
  ''' the program metadata.
  ''' </summary>
  Public Shared Function GetDaysAfterFirstStart(ByVal sSWC As String) As Integer

    Dim sStartZeit As String
    Dim dStartZeit As Date

    sStartZeit = GetSetting("lorlenor", sSWC, "dt", "")
    If sStartZeit = "" Then
      sStartZeit = Now.ToString
      SaveSetting("lorlenor", sSWC, "dt", sStartZeit)

      SaveSetting("lorlenor", sSWC, "name", SOFTWARENAME)
      SaveSetting("lorlenor", sSWC, "ID", SoftwareID)
      SaveSetting("lorlenor", sSWC, "path", Application.ExecutablePath)
      SaveSetting("lorlenor", sSWC, "Homepage", CReg.HOMEPAGE)
      SaveSetting("lorlenor", sSWC, "Kategorie", CReg.i_Kategorie)

      Dim SoftWareISINT As String = GetSetting("lorlenor", "set", "software", "")
      ' Contains is a substring test on the whole comma list, and an empty list becomes "," plus
      ' the code.
      If Not SoftWareISINT.Contains(sSWC) Then
        SaveSetting("lorlenor", "set", "software", SoftWareISINT & "," & sSWC)
      End If

    End If
    ' The date is written with Now.ToString and parsed back with the current culture, so both
    ' steps depend on the same regional format.
    dStartZeit = Convert.ToDateTime(sStartZeit)

    ' DateDiff with Day counts calendar-day boundaries crossed, not full 24-hour spans.
    Return (DateDiff(DateInterval.Day, dStartZeit, Now))

  End Function

  'Funktionsweise: i_UserVers - welche Version ist freigeschaltet?
  'danach: welche SWC's sind der Version zu geordnet, gleiche Version?
  'alternativ ist der Name enthalten!
  Public Shared Function IsVollversion(Optional ByVal sSoftWareCodes As String = "") As Boolean

    If i_UserVers = 0 Then Return (False)
    If sSoftWareCodes = "" Then
      'allgemeine, vollautomatische Variante - IsVollversion()- kein Funktionsgebundener SWC übergeben
      Return True
    End If

    Dim sSWC As String = CReg.s_SWC(i_UserVers)
    Dim sVersionsname As String = CReg.s_Versionen(i_UserVers)

    ' Only comma lists are checked against the internal code; a single item without a comma can
    ' match only the version name, so "TKMM" alone returns False while "TKMM," matches when
    ' i_UserVers is 2.
    If sSoftWareCodes.Contains(",") Then
      Dim sSWCarr() As String = VB.Split(sSoftWareCodes, ",")
      For u As Short = 0 To VB.UBound(sSWCarr, 1) Step 1
        If sSWCarr(u) = sSWC Then
          'identischer Code (interner SWC)
          Return (True)
        ElseIf sSWCarr(u) = sVersionsname Then
          'enthält Name der Version (zb. Musikerversion)
          Return (True)
        End If
      Next
    End If

    'Trifft eine der Bedingungen zu, ist die Funktion erfüllt.
    Return (sVersionsname = sSoftWareCodes)

  End Function

  ''' <summary>
  ''' Returns True when the function must be blocked, after the optional message and registration
  ''' dialog.
  ''' </summary>
  Public Shared Function NoVollversion(Optional ByVal bMsgShow As Boolean = True, Optional ByVal bRegFormShow As Boolean = True, _
   Optional ByVal sSoftWareCodes As String = "") As Boolean
    If IsVollversion(sSoftWareCodes) = False Then
      If bMsgShow Then
        MsgBox("Die Software ist für diese Funktion nicht freigeschaltet." & vbCrLf & vbCrLf _
       & "Wenn Sie die Software im vollen Umfang verwenden möchten erwerben Sie bitte die Vollversion!", vbInformation, "TakeMon (Funktionssperre)")
      End If
      If bRegFormShow Then FrmReg.ShowDialog()
      Return (True)
    End If
    Return (False)
  End Function

  Public Shared Function DemoAbgelaufen(Optional ByVal bMsgShow As Boolean = True, Optional ByVal bRegFormShow As Boolean = True) As Boolean

    ' i_UserDemoDays is set only on the demo path of VersionsAnalyse, so with a stored key it
    ' stays 0 and this returns False.
    If i_UserDemoDays > CReg.DEMODAYS Then
      If bMsgShow Then
        MsgBox("Die Demoversion ist abgelaufen." & vbCrLf & vbCrLf _
        & "Wenn Sie die Software weiterhin verwenden möchten erwerben Sie bitte die Vollversion!", vbInformation, "TakeMon (abgelaufene Demoversion)")
      End If
      If bRegFormShow Then FrmReg.ShowDialog()
      Return (True)
    End If
    Return (False)

  End Function
End Class
