' Stand-in for the AVR ISP programmer at the far end of the serial cable (a device, which is not
' rebuilt here). It opens its end of the cable, reads each frame that the program writes (&H1B,
' sequence, size high, size low, &H0E, body, XOR of all bytes before it) and answers in the same
' framing with the same sequence number and the body [command, status, data...].
' Use: mono StandInProgrammer.exe <cable end> [ATtiny13|ATtiny26|ATmega8|ATmega16|ATmega32|ATmega128],
' ATtiny26 by default.
Imports System.IO

Module StandInProgrammer
    Const MESSAGE_START As Byte = &H1B
    Const TOKEN As Byte = &HE
    Const STATUS_CMD_OK As Byte = &H0
    Const STATUS_CMD_FAILED As Byte = &HC0
    Const STATUS_CKSUM_ERROR As Byte = &HC1
    Const STATUS_CMD_UNKNOWN As Byte = &HC9
    Const PROGRAMMER_NAME As String = "ISP_STUB"

    Private Signature() As Byte
    Private bProgMode As Boolean

    Sub Main(ByVal args() As String)
        Dim strChip As String = If(args.Length > 1, args(1), "ATtiny26")
        If strChip = "ATtiny13" Then Signature = New Byte() {&H1E, &H90, &H7}
        If strChip = "ATtiny26" Then Signature = New Byte() {&H1E, &H91, &H9}
        If strChip = "ATmega8" Then Signature = New Byte() {&H1E, &H93, &H7}
        If strChip = "ATmega16" Then Signature = New Byte() {&H1E, &H94, &H3}
        If strChip = "ATmega32" Then Signature = New Byte() {&H1E, &H95, &H2}
        If strChip = "ATmega128" Then Signature = New Byte() {&H1E, &H97, &H2}
        If Signature Is Nothing Then
            Console.Error.WriteLine("Unknown chip: " & strChip)
            Environment.Exit(2)
        End If

        ' One stream each way: a FileStream that reads and writes would send its read buffer back.
        Using Cable As New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.Write), CableOut As New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.Read)
            Console.WriteLine("Programmer with " & strChip & " on " & args(0))
            Do
                Dim Header(4) As Byte
                ' Bytes before a start byte are not part of a frame.
                Do
                    ReadAll(Cable, Header, 0, 1)
                Loop Until Header(0) = MESSAGE_START
                ReadAll(Cable, Header, 1, 4)
                Dim Body(Header(2) * 256 + Header(3) - 1) As Byte
                ReadAll(Cable, Body, 0, Body.Length)
                Dim Checksum(0) As Byte
                ReadAll(Cable, Checksum, 0, 1)

                Dim Reply() As Byte = Answer(Body, (XorOf(Header) Xor XorOf(Body)) = Checksum(0))
                Dim Frame() As Byte = {MESSAGE_START, Header(1), CByte(Reply.Length \ 256), CByte(Reply.Length Mod 256), TOKEN}
                Frame = Frame.Concat(Reply).ToArray()
                Frame = Frame.Concat({XorOf(Frame)}).ToArray()
                CableOut.Write(Frame, 0, Frame.Length)
                CableOut.Flush()
            Loop
        End Using
    End Sub

    Function Answer(ByVal Body() As Byte, ByVal bChecksumOK As Boolean) As Byte()
        Dim Command As Byte = Body(0)
        If Not bChecksumOK Then Return {Command, STATUS_CKSUM_ERROR}
        Select Case Command
            Case &H1 ' CMD_SIGN_ON
                Return New Byte() {Command, STATUS_CMD_OK, 8}.Concat(Text.Encoding.ASCII.GetBytes(PROGRAMMER_NAME)).ToArray()
            Case &H3 ' CMD_GET_PARAMETER
                If Body(1) = &H90 Then Return {Command, STATUS_CMD_OK, &H2} ' PARAM_HW_VER
                If Body(1) = &H91 Then Return {Command, STATUS_CMD_OK, &H2} ' PARAM_SW_MAJOR
                If Body(1) = &H92 Then Return {Command, STATUS_CMD_OK, &HA} ' PARAM_SW_MINOR
                Return {Command, STATUS_CMD_FAILED}
            Case &H10 ' CMD_ENTER_PROGMODE_ISP: in one of synchLoops tries the chip answers
                ' Programming Enable (&HAC, &H53, ...) with &H53 as its third byte, which the
                ' programmer looks for at pollIndex with pollValue.
                bProgMode = Body(4) > 0 And Body(6) = &H53 And Body(7) = 3 And Body(8) = &HAC And Body(9) = &H53
                Return {Command, If(bProgMode, STATUS_CMD_OK, STATUS_CMD_FAILED)}
            Case &H11 ' CMD_LEAVE_PROGMODE_ISP
                bProgMode = False
                Return {Command, STATUS_CMD_OK}
            Case &H12 ' CMD_CHIP_ERASE_ISP
                Return {Command, If(bProgMode, STATUS_CMD_OK, STATUS_CMD_FAILED)}
            Case &H1B ' CMD_READ_SIGNATURE_ISP: the body's cmd3 byte is the address
                If Not bProgMode Then Return {Command, STATUS_CMD_FAILED}
                Return {Command, STATUS_CMD_OK, Signature(Body(4)), STATUS_CMD_OK}
            Case Else
                Return {Command, STATUS_CMD_UNKNOWN}
        End Select
    End Function

    Function XorOf(ByVal Bytes() As Byte) As Byte
        Dim Result As Byte = 0
        For Each b As Byte In Bytes
            Result = Result Xor b
        Next
        Return Result
    End Function

    Sub ReadAll(ByVal Cable As Stream, ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer)
        Do While Count > 0
            Dim Got As Integer = Cable.Read(Buffer, Offset, Count)
            If Got <= 0 Then Environment.Exit(0)
            Offset += Got
            Count -= Got
        Loop
    End Sub
End Module
