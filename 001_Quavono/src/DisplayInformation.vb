Option Explicit On

Imports System.Data.Odbc
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

Public Class DisplayInformation

#Region "Public Properties"
    ''' <summary>
    ''' This is a complete list of Monitors currently attached to the Device
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property AllMonitors As List(Of MONITOR_INFORMATION)
        Get
            ' Returns the list itself, so changes made by callers are visible here.
            Return The_Monitors
        End Get
    End Property
#End Region
#Region "Private VAR"
    Private DDI As New EnumDD
    Private The_Monitors As New List(Of MONITOR_INFORMATION)

#End Region

    ''' <summary>
    ''' All enumeration and registry reads happen here. Monitors without a matching registry key are
    ''' dropped.
    ''' </summary>
    Public Sub New()

        Dim MI As DisplayInformation.MONITOR_INFORMATION

        For Each monitorenumDD As DISPLAY_DEVICE In DDI.ActiveMonitors

            MI = Collect_Information_From_DeviceID(monitorenumDD)

            ' Registry_Key stays Nothing when no key matched, and the VB string comparison treats
            ' Nothing as equal to "".
            If MI.Registry_Key <> "" Then
                ' the next line will not record any monitor into it's structure if it is not located in the registry
                The_Monitors.Add(MI)
            End If
        Next

    End Sub
#Region "XP/VISTA Collect information from registry"
    ''' <summary>
    ''' Returns False if we don't stumble upon a registry Key with a matching Driver entry
    ''' always check the value of returnedMonitorInformation.Registry_Key for <empty pointer "">
    ''' </summary>
    ''' <param name="DD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Collect_Information_From_DeviceID(ByVal DD As DISPLAY_DEVICE) As MONITOR_INFORMATION

        Dim MI As New MONITOR_INFORMATION

        ' Go into the Display part of the Enumera Registry tree to find subkeys
        ' The subkeys with matching DeviceID is what we are looking for so we can NAME the monitor
        Dim SubKey As Microsoft.Win32.RegistryKey, Coll As New Collection, RegKey As RegistryKey
        Dim RegBaseKey As String, RegDriverName As String, RegSubKey As String

        RegBaseKey = "SYSTEM\CurrentControlSet\Enum\DISPLAY"
        RegKey = Registry.LocalMachine.OpenSubKey(RegBaseKey)



        For Each foundRegKeyIn_RegBaseKey In RegKey.GetSubKeyNames
            SubKey = Registry.LocalMachine.OpenSubKey(RegBaseKey & "\" & foundRegKeyIn_RegBaseKey)
            ' THIS PART LOOKS FOR A REGISTRY KEY WITH A MATCHING DEVICE ID (TEST PRODUCT WITH 2 X SUN MON DELL U2311H)
            For Each foundSubkey In SubKey.GetSubKeyNames
                RegSubKey = RegBaseKey & "\" & foundRegKeyIn_RegBaseKey & "\" & foundSubkey
                RegDriverName = Registry.GetValue("HKEY_LOCAL_MACHINE\" & RegSubKey, "Driver", Nothing)
                ' Only the last two backslash-separated segments of the monitor DeviceID are
                ' compared with the registry Driver value. A missing Driver value is compared as
                ' an empty string.
                If ReturnOnlyDeviceID(DD.DeviceID) <> RegDriverName Then
                    Continue For
                End If

                MI.Device_ID = RegDriverName
                MI.Device_Name = DD.DeviceName
                MI.Device_String = DD.DeviceString
                ' Create a fully qualified path to the entry so we can edit the HardwareID and the version (EDID) variables for the display
                MI.Registry_Key = "SYSTEM\CurrentControlSet\Enum\DISPLAY\" & foundRegKeyIn_RegBaseKey & "\" & foundSubkey
                ' HardwareID is a multi-string; only the first entry is used.
                MI.Hardware_ID = CType(Registry.GetValue("HKEY_LOCAL_MACHINE\" & MI.Registry_Key, "HardwareID", Nothing), String())(0) ' multistring

                ' Keeps the second backslash segment, e.g. "MONITOR\ABC1234" gives "ABC1234". This
                ' needs at least one backslash.
                MI.Hardware_ID = MI.Hardware_ID.Split("\")(1)



                MI.Device_EDID_Data = CType(Registry.GetValue("HKEY_LOCAL_MACHINE\" & MI.Registry_Key & "\Device Parameters", "EDID", Nothing), Byte())

                'Visible size (for sensor page) in centimeters (horizontal and vertical)
                If MI.Device_EDID_Data IsNot Nothing Then
                    ' EDID bytes 21 and 22 hold the maximum horizontal and vertical image size in
                    ' whole centimetres. They are stored as decimal text, so 52 becomes "52".
                    MI.DWidth_cm = CType(MI.Device_EDID_Data(21), String)
                    MI.DHeight_cm = CType(MI.Device_EDID_Data(22), String)
                End If

                ' "<Non-PnP>" survives only when there is no EDID, because Get_EDID_Info_Strings
                ' exits before blanking both fields.
                MI.Monitor_Model_Name = "<Non-PnP>"
                MI.Monitor_SerialNr = ""
                Get_EDID_Info_Strings(MI.Device_EDID_Data, MI.Monitor_Model_Name, MI.Monitor_SerialNr)

                ' This leaves only the inner loop. The outer loop keeps scanning, and a later
                ' matching key would overwrite MI.
                Exit For


            Next
            SubKey.Close()
        Next
        RegKey.Close()
        Return (MI)


    End Function

    ''' <summary>
    '''       Strips away every thing but the ID of a monitor (ie \Default_Monitor)
    ''' </summary>
    ''' <param name="theFullKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReturnOnlyDeviceID(ByVal theFullKey As String) As String
        Dim tmp As String = "", backSlash As Integer = 0
        Dim WLength As Integer = theFullKey.Length
        ' Walks backwards, keeps the first backslash and stops at the second. For example
        ' "A\B\C\D" gives "C\D". A string with no backslash comes back whole, and an empty one
        ' comes back as "".
        For i As Integer = WLength To 1 Step -1
            If Mid(theFullKey, i, 1) <> "\" Then
                tmp = Mid(theFullKey, i, 1) & tmp
            Else
                If backSlash < 1 Then
                    tmp = "\" & tmp
                    backSlash += 1
                Else
                    Exit For
                End If
            End If
        Next
        Return tmp
    End Function

#End Region

#Region "Searching EDID Array in XP/Vista/7 systems"

    ''' <summary>
    ''' This should fill out Model_Name and Monitor_Serial_Number
    ''' </summary>
    ''' <param name="EDID_BYTE_ARRAY"></param>
    ''' <param name="Model_Name"></param>
    ''' <remarks></remarks>
    Private Sub Get_EDID_Info_Strings(ByRef EDID_BYTE_ARRAY As Byte(), ByRef Model_Name As String, ByRef Monitor_Serial_Number As String)

        If EDID_BYTE_ARRAY Is Nothing Then
            Exit Sub
        End If

        Model_Name = ""
        Monitor_Serial_Number = ""

        ' EDID display descriptor header: three zero bytes, a tag byte, then a zero. Tag 252 is
        ' the monitor name, 255 the serial number and 254 unspecified text.
        Dim Header_Model_Name As Byte() = New Byte() {0, 0, 0, 252, 0}
        Dim Header_Serial_Number As Byte() = New Byte() {0, 0, 0, 255, 0}
        Dim Header_Manufacturer_Name As Byte() = New Byte() {0, 0, 0, 254, 0}

        Model_Name = Get_EDID_ASCII_Descriptor(EDID_BYTE_ARRAY, Header_Model_Name)

        ' if all three pieces of data is missing run a check on descriptors 1 - 4
        ' sometimes the information hides here
        Monitor_Serial_Number = Get_EDID_ASCII_Descriptor(EDID_BYTE_ARRAY, Header_Serial_Number)

        If Model_Name = "" And Monitor_Serial_Number = "" Then ' checking all headers are really heavy - it will only be tried as a last alternative
            Dim SearchLoopInt As Integer = 1
            While SearchLoopInt <= 4 And Model_Name = ""
                Model_Name = Get_EDID_ASCII_Descriptor(EDID_BYTE_ARRAY, Header_Manufacturer_Name, SearchLoopInt)
                SearchLoopInt += 1
            End While
            ' Both loops share SearchLoopInt, so this one only looks at the descriptors after the
            ' one where the first loop stopped.
            While SearchLoopInt <= 4 And Monitor_Serial_Number = ""
                Monitor_Serial_Number = Get_EDID_ASCII_Descriptor(EDID_BYTE_ARRAY, Header_Manufacturer_Name, SearchLoopInt)
                SearchLoopInt += 1
            End While
        End If
    End Sub


    ''' <summary>
    ''' You can use this function to search the EDID byte array for any of the parameters you like (19 bytes long)
    ''' </summary>
    ''' <param name="EDID_BYTE_ARRAY"></param>
    ''' <param name="Header"></param>
    ''' <param name="Declare_Descriptor_Index">This is a integer between 1 - 4 that will set the Descriptor index explicitly (search only one index)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Get_EDID_ASCII_Descriptor(ByRef EDID_BYTE_ARRAY As Byte(), ByRef Header As Byte(), Optional ByVal Declare_Descriptor_Index As Integer = -1) As String

        ' The four 18-byte descriptor blocks of the EDID base block. The text field starts 5 bytes
        ' in and is 13 bytes long (18 - 5). It ends at a line feed, which is why the split on
        ' Chr(10) is needed.
        Dim DescriptorStartPos As Integer() = {54, 72, 90, 108}

        ' ASCII decoding gives one character per byte, so string indexes line up with EDID byte
        ' offsets.
        Dim MonitorEDIDData As String = System.Text.Encoding.ASCII.GetString(EDID_BYTE_ARRAY)
        Dim TestArray(18) As Byte
        Dim subString As String = ""
        Dim FunctionLoopInt, Index As Integer
        Dim StartIndex As Integer = 1
        Dim EndIndex As Integer = 4

        If Declare_Descriptor_Index <> -1 Then
            StartIndex = Declare_Descriptor_Index
            EndIndex = Declare_Descriptor_Index
        End If

        ' The loop does not stop at a match, so when all four blocks are searched, the last
        ' matching block wins.
        For FunctionLoopInt = StartIndex To EndIndex

            ' Copy from the Buffer into the TestArray, some parameters may be 18 long but 19 is the max array length
            Array.Copy(EDID_BYTE_ARRAY, DescriptorStartPos(FunctionLoopInt - 1), TestArray, 0, 18)

            Index = SearchArrayForAPatternArray(TestArray, Header)
            ' if the pattern is not found -1 is the value that is returned
            If Index > -1 Then
                ' Exclude the header number of characters and step to the last possible place in the array (4th byte before the header + 19)  
                subString = MonitorEDIDData.Substring(DescriptorStartPos(FunctionLoopInt - 1) + Header.Length, 18 - Header.Length)
                ' Cut off everything after a End of Line - sign
                subString = subString.Split(Chr(10))(0)
            End If

        Next


        Return subString

    End Function

    ''' <summary>
    ''' Boyer-Moore-Horspool search: returns the offset where PatternArray starts in MainArray, or
    ''' -1. With the 5-byte header at offset 0 of an 18-byte descriptor it returns 0.
    ''' </summary>
    Private Function SearchArrayForAPatternArray(ByVal MainArray() As Byte, ByVal PatternArray() As Byte) As Integer
        Dim MainArrayLength = MainArray.Length
        Dim PatternArrayLength = PatternArray.Length

        'Créer un tableau de 256 lignes remplies de la valeur PatternArray Length
        Dim jump(255) As Integer
        For i = 0 To jump.Length - 1
            jump(i) = PatternArrayLength
        Next
        'Je balaie de l'index 0 jusqu'à la longueur du Patter Array -1
        For i = 0 To PatternArrayLength - 1
            ' Later positions overwrite earlier ones, so each byte keeps its smallest distance
            ' from the pattern end. The last byte gets 0, but that entry is never used as a shift,
            ' because a match on the last byte takes the compare branch instead.
            jump(PatternArray(i)) = PatternArrayLength - i - 1
        Next

        Dim start As Integer = PatternArrayLength - 1
        Dim lastPatternByte As Byte = PatternArray(PatternArrayLength - 1)

        While start < MainArrayLength

            Dim NumChar = MainArray(start)
            If MainArray(start) = lastPatternByte Then

                'I check for the rest of the pattern
                Dim match As Boolean = True
                For i = PatternArrayLength - 2 To 0 Step -1
                    If Not (MainArray(start - PatternArrayLength + i + 1) = PatternArray(i)) Then
                        match = False
                        Exit For
                    End If
                Next

                ' the pattern was matched , we send back the start index
                If match Then
                    Return start - PatternArrayLength + 1
                Else
                    ' the pattern was not matched 
                    start += 1
                End If
            Else
                start += jump(NumChar)
            End If


        End While


        Return -1
    End Function


#End Region

#Region "Private Unmanaged Class Objects"

    ''' <summary>
    ''' Retrieve the DeviceName with this call [which is a monitor if Extended access is enumerated]
    ''' </summary>
    ''' <remarks></remarks>
    Private Class EnumDD
        ' signature to access DLL.
        Private Declare Function EnumDisplayDevices Lib "user32.dll" Alias "EnumDisplayDevices" (ByVal lpDevice As String, ByVal iDevNum As Integer, ByRef lpDisplayDevice As DISPLAY_DEVICE, ByVal dwFlags As Integer) As Boolean

        Public ActiveDevices As New Collection
        Public ActiveMonitors As New Collection

        Public Sub New()

            EnumDispDevs()

        End Sub

        Public Sub EnumDispDevs()

            Dim dd As DISPLAY_DEVICE
            Dim lResult As [Boolean]
            Dim iDevNum As Integer = 0


            Do
                ' A fresh structure each pass keeps cb set for every call.
                dd = NewDisplayDevice()

                ' A Nothing device name enumerates adapters. The loop ends at the first index for
                ' which the call returns False.
                lResult = EnumDisplayDevices(Nothing, iDevNum, dd, 0)

                If lResult Then
                    ActiveDevices.Add(dd)
                    iDevNum += 1
                End If

            Loop While lResult

            'Now go thru again and find the "MONITORS" attached to these displays.
            For Each de As DISPLAY_DEVICE In ActiveDevices
                iDevNum = 0
                Do
                    dd = NewDisplayDevice()
                    ' Passing an adapter name enumerates the monitors attached to that adapter.
                    lResult = EnumDisplayDevices(de.DeviceName, iDevNum, dd, 0)

                    If lResult Then
                        ActiveMonitors.Add(dd)
                        iDevNum += 1
                    End If

                Loop While lResult
            Next

        End Sub

        Private Function NewDisplayDevice() As DISPLAY_DEVICE
            ' cb must hold the marshalled size of the structure before the call. With Ansi strings
            ' that is 4+32+128+4+128+128 = 424 bytes.
            Dim d As New DISPLAY_DEVICE(), l As Integer = Marshal.SizeOf(GetType(DISPLAY_DEVICE))
            d.cb = DirectCast(l, Integer)
            d.DeviceName = New [String](ChrW(32), 32)
            d.DeviceString = New [String](ChrW(32), 128)
            d.DeviceID = New [String](ChrW(32), 128)
            d.DeviceKey = New [String](ChrW(32), 128)
            Return d
        End Function

    End Class

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Public Structure DISPLAY_DEVICE
        ' Strange implementation - just take extreme care when using the VS IntelliSense
        ' back to basis also when using Marshal.SizeOf()
        <MarshalAs(UnmanagedType.U4)>
        Public cb As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
        Public DeviceName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
        Public DeviceString As String
        <MarshalAs(UnmanagedType.U4)>
        Public StateFlags As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
        Public DeviceID As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
        Public DeviceKey As String

    End Structure

#End Region
    ''' <summary>
    ''' Dim inside a Structure declares public fields.
    ''' </summary>
    Public Structure MONITOR_INFORMATION

        Dim Registry_Key As String
        Dim Device_Name As String
        Dim Device_String As String
        Dim Device_ID As String
        Dim Hardware_ID As String
        Dim Device_EDID_Data As Byte()
        Dim Monitor_Model_Name As String
        Dim Monitor_SerialNr As String
        Dim DWidth_cm As String
        Dim DHeight_cm As String

    End Structure
End Class
