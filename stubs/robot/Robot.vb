Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Stand-in for the robot's controller, a device that isn't here. It listens on 127.0.0.1, port
''' 5001 unless given another, takes connections one after another and prints each packet it
''' receives, decoded: a command packet (byte 7 = 8, 18 bytes) as its code in hex, a neck packet
''' (byte 7 = 12, 22 bytes) as the position from bytes 16 (low) and 17 (high).
''' </summary>
Module Robot
    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 5001)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("robot listening on 127.0.0.1:" & port)
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Console.WriteLine("connected")
                Dim packet As Byte() = ReadPacket(stream)
                While packet IsNot Nothing
                    Console.WriteLine(Decode(packet))
                    packet = ReadPacket(stream)
                End While
                Console.WriteLine("disconnected")
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' The next packet, its length told by byte 7; Nothing when the program disconnects.
    ''' </summary>
    Private Function ReadPacket(ByVal stream As NetworkStream) As Byte()
        Dim packet(7) As Byte
        If Not ReadFully(stream, packet, 0) Then Return Nothing
        Dim length As Integer = If(packet(7) = 12, 22, 18)
        ReDim Preserve packet(length - 1)
        If Not ReadFully(stream, packet, 8) Then Return Nothing
        Return packet
    End Function

    Private Function ReadFully(ByVal stream As NetworkStream, ByVal buffer As Byte(), ByVal offset As Integer) As Boolean
        While offset < buffer.Length
            Dim count As Integer = stream.Read(buffer, offset, buffer.Length - offset)
            If count = 0 Then Return False
            offset += count
        End While
        Return True
    End Function

    Private Function Decode(ByVal packet As Byte()) As String
        Dim last As Integer = packet.Length - 1
        If packet(0) <> 250 OrElse packet(1) <> 250 OrElse packet(last - 1) <> 251 OrElse packet(last) <> 251 Then
            Return "not a packet: " & BitConverter.ToString(packet)
        ElseIf packet(7) = 12 Then
            Return "neck " & (packet(16) + packet(17) * 256)
        ElseIf packet(7) = 8 Then
            Return "command " & packet(13).ToString("X")
        End If
        Return "unknown packet: " & BitConverter.ToString(packet)
    End Function
End Module
