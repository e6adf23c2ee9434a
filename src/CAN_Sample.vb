' Drives a native CAN library from a Windows form. The constructor allocates the data buffers of
' two shared message structures, and each button handler passes the shared handle and one of those
' structures to a native open, close, write or read call, then shows a message box for the integer
' result. Open must succeed first, since the other calls use the handle it stores; zero means no
' channel is open.
Imports System.Runtime.InteropServices

Public Class CAN_Sample

    'Actual CAN message structure with marshall as "clean" C structure.
    <StructLayoutAttribute(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Public Structure CAN_MSG
        ''' <summary>
        ''' Sequential layout with explicit widths gives the native side one flat record: a 4-byte
        ''' Id, a 1-byte Size, 8 inline data bytes, a 1-byte Flags and a 2-byte Timestamp.
        ''' </summary>
        <MarshalAs(UnmanagedType.U4)> Public Id As UInt32
        <MarshalAs(UnmanagedType.U1)> Public Size As Byte
        ''' <summary>
        ''' With ByValArray and SizeConst 8, Data is marshalled as eight inline bytes, so the array
        ''' must be allocated at that length before any call, which the constructor does.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8, ArraySubType:=UnmanagedType.U1)> Public Data() As Byte
        <MarshalAs(UnmanagedType.U1)> Public Flags As Byte
        <MarshalAs(UnmanagedType.U2)> Public Timestamp As UInt16
    End Structure

    'GALBEVEL CAN Functions
    Private Declare Function CAN_Open Lib "CANDLL_STDCALL.dll" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef ComPort As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szBitrate As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef acceptance_code As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef acceptance_mask As String, ByVal flags As IntPtr, ByVal Mode As Integer) As Integer
    Private Declare Function CAN_Close Lib "CANDLL_STDCALL.dll" (ByVal Handle As Integer) As Integer
    ''' <summary>
    ''' ByRef passes a pointer to the marshalled structure; for CAN_Read, the fields the native code
    ''' fills are copied back into the caller's variable.
    ''' </summary>
    Private Declare Function CAN_Write Lib "CANDLL_STDCALL.dll" (ByVal Handle As Integer, ByRef CANMSG As CAN_MSG) As Integer
    Private Declare Function CAN_Read Lib "CANDLL_STDCALL.dll" (ByVal Handle As Integer, ByRef CANMSG As CAN_MSG) As Integer


    'Public Variables

    Public Shared myWriteCANMSG As CAN_MSG
    Public Shared myReadCANMSG As CAN_MSG
    ''' <summary>
    ''' Only positive values from CAN_Open are kept; failures and a successful close reset this to
    ''' zero.
    ''' </summary>
    Public Shared myHandle As Integer = 0
    Private Const welcomeMsg As String = "Welcome to GALBEVEL CAN VB.NET Sample Program. We hope that this sample code will allow you to further understand the way to use our GALBEVEL CAN DLL to create your own programs."


    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Define the "Data" field on the structures.
        myWriteCANMSG.Data = New Byte(7) {}
        myReadCANMSG.Data = New Byte(7) {}
        MsgBox(welcomeMsg, MsgBoxStyle.OkOnly, "GALBEVEL CAN VB.NET Sample")
    End Sub

    Private Sub open_button_Click(sender As Object, e As EventArgs) Handles open_button.Click
        ' Close the channel already open, so that its handle is not lost.
        If myHandle > 0 Then CAN_Close(myHandle)
        ' The COM port comes from the text field, and every other argument is fixed.
        myHandle = CAN_Open(comport_fld.Text, "1000", "00000000", "00000000", 1, 2)

        If myHandle > 0 Then
            MsgBox("CAN Open successful!")

        ElseIf myHandle = -2 Then
            MsgBox("Error opening channel! Check if the COM port number is correct.")
            ' A negative result is an error code rather than a handle, so it is replaced with
            ' zero.
            myHandle = 0

        ElseIf myHandle = -1 Then
            MsgBox("Error communicating with device!")
            myHandle = 0

        End If

    End Sub

    Private Sub close_button_Click(sender As Object, e As EventArgs) Handles close_button.Click
        Dim result As Integer

        result = CAN_Close(myHandle)

        If result = 1 Then
            MsgBox("CAN_Close successful!")
            ' The handle is cleared only on success; after an error code it is kept.
            myHandle = 0

        ElseIf result = -4 Then
            MsgBox("COM port is not open!")

        ElseIf result = -1 Then
            MsgBox("Error communicating with device!")

        End If
    End Sub

    Private Sub write_button_Click(sender As Object, e As EventArgs) Handles write_button.Click
        Dim result As Integer

        ' Builds a fixed test frame whose Id has all 29 low bits set, with Size 8 and data bytes 0
        ' through 7; Timestamp is never assigned here.
        myWriteCANMSG.Id = &H1FFFFFFF
        myWriteCANMSG.Size = 8
        For i = 0 To 7
            myWriteCANMSG.Data(i) = i
        Next
        myWriteCANMSG.Flags = &HA

        result = CAN_Write(myHandle, myWriteCANMSG)

        If result = 1 Then
            MsgBox("CAN_Write successful!")

        ElseIf result = -4 Then
            MsgBox("COM port is not open!")

        ElseIf result = -1 Then
            MsgBox("Error communicating with device!")
        End If

    End Sub

    Private Sub read_button_Click(sender As Object, e As EventArgs) Handles read_button.Click
        Dim result As Integer

        ' On success, the call overwrites the shared read structure in place; a result of -5 means
        ' no frame was waiting.
        result = CAN_Read(myHandle, myReadCANMSG)

        If result = 1 Then
            MsgBox("CAN_Read successful!" & vbCrLf & "ID: " & Hex(myReadCANMSG.Id) & vbCrLf & "Size: " & myReadCANMSG.Size & vbCrLf & "Data: " & myReadCANMSG.Data(0) & " " & myReadCANMSG.Data(1) & " " & myReadCANMSG.Data(2) & " " & myReadCANMSG.Data(3) & " " & myReadCANMSG.Data(4) & " " & myReadCANMSG.Data(5) & " " & myReadCANMSG.Data(6) & " " & myReadCANMSG.Data(7) & " " & vbCrLf & "Flags: " & myReadCANMSG.Flags & vbCrLf & "Timestamp: " & Hex(myReadCANMSG.Timestamp))

        ElseIf result = -5 Then
            MsgBox("Message is empty!")

        ElseIf result = -4 Then
            MsgBox("COM port is not open!")

        ElseIf result = -1 Then
            MsgBox("Error communicating with device!")
        End If

    End Sub

    Private Sub CAN_Sample_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing only a positive handle skips the native call when nothing is open.
        If myHandle > 0 Then CAN_Close(myHandle)
        myHandle = 0
    End Sub

End Class
