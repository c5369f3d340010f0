' Converts between a PrinterSettings object and a managed copy of the native DEVNAMES block, which
' holds the driver, device and output names plus a default flag. FromSettings takes a global
' memory handle from the settings and locks it. It reads the header of four 16-bit words and the
' three null-terminated strings the header points to, then unlocks and frees the handle.
' ToSettings lays out the header and the three strings in a new block, passes it to the settings
' and frees its own handle. Header offsets count characters, not bytes, so both directions scale
' them by the system character size.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class DevNames
    Public DriverName As String = String.Empty
    Public DeviceName As String = String.Empty
    Public OutputName As String = String.Empty
    ''' <summary>
    ''' Copied as-is from the header's fourth word and written back unchanged by ToSettings; the
    ''' code gives it no meaning of its own.
    ''' </summary>
    Public [Default] As Int16 = 0

    Public Shared Function FromSettings(ByVal Settings As PrinterSettings) As DevNames

        Dim DevNamesPtr As IntPtr
        Dim pdevnames As _DEVNAMES
        Dim devnames As DevNames
        Dim MyVoidPtr As IntPtr
        Dim PosWithinBlock As Int64

        ' Is 2 on Unicode platforms and 1 on ANSI ones; multiplying a header offset by it turns a
        ' character count into a byte offset.
        Dim DimAppoggio As Integer = Marshal.SystemDefaultCharSize

        ' The handle returned here is released by this method, at the unlock and free below.
        DevNamesPtr = Settings.GetHdevnames

        MyVoidPtr = GlobalLock(DevNamesPtr)

        '-- Casto puntatore come se fosse puntante a oggetto PrinterNamesObject
        pdevnames = CType(Marshal.PtrToStructure(MyVoidPtr, GetType(_DEVNAMES)), _DEVNAMES)

        ' The three offsets are character positions measured from the block start, so each
        ' string's address is the base address plus offset times character size.
        With (pdevnames)
            devnames = New DevNames
            devnames.Default = .wDefault

            PosWithinBlock = MyVoidPtr.ToInt64
            '-- Prendo Driver Name
            devnames.DriverName = Marshal.PtrToStringAuto(New System.IntPtr(PosWithinBlock + CInt(.wDriverOffset * DimAppoggio)))
            ' PtrToStringAuto reads up to the null terminator that ToSettings appends. With 2-byte
            ' characters a driver offset of 4 lands 8 bytes in, right after the 8-byte header.
            devnames.DeviceName = Marshal.PtrToStringAuto(New System.IntPtr(PosWithinBlock + CInt(.wDeviceOffset * DimAppoggio)))
            devnames.OutputName = Marshal.PtrToStringAuto(New System.IntPtr(PosWithinBlock + CInt(.wOutputOffset * DimAppoggio)))
        End With

        ' Unlocking before freeing matters, and the names are already held as managed strings, so
        ' the block is no longer needed.
        GlobalUnlock(DevNamesPtr)
        GlobalFree(DevNamesPtr)
        Return devnames
    End Function

    Public Sub ToSettings(ByVal PrinterSettings As PrinterSettings)

        Dim DevNamesPtr As IntPtr
        Dim pdevnames As New _DEVNAMES
        Dim b As Byte()
        Dim loffset As Int64
        Dim MyVoidPtr As IntPtr
        Dim DimAppoggio As Integer = Marshal.SystemDefaultCharSize
        ' Unicode (UTF-16) for 2-byte characters and the system ANSI encoding otherwise, so the
        ' bytes written match what PtrToStringAuto reads back.
        Dim LP_Encoding As System.Text.Encoding = CType(IIf(DimAppoggio > 1, System.Text.Encoding.Unicode, System.Text.Encoding.Default), System.Text.Encoding)

        '-- Metto offset anche in base piu' del char
        pdevnames.wDriverOffset = CShort(Marshal.SizeOf(GetType(_DEVNAMES)) / DimAppoggio)
        ' Strings are packed after the header, each followed by one null character. With 2-byte
        ' characters the driver offset is 8/2 = 4; a 3-character driver name gives a device offset
        ' of 4+3+1 = 8.
        pdevnames.wDeviceOffset = CShort(pdevnames.wDriverOffset + Me.DriverName.Length + 1)
        pdevnames.wOutputOffset = CShort(pdevnames.wDeviceOffset + Me.DeviceName.Length + 1)

        '-- Devo fare l'allocazione basandomi anche sulla dimensione del carattere
        DevNamesPtr = GlobalAlloc(&H2, New System.IntPtr((pdevnames.wOutputOffset + Me.OutputName.Length + 1) * DimAppoggio))
        ' GlobalAlloc returns a handle, not an address; locking yields the pointer used for the
        ' writes below.
        MyVoidPtr = GlobalLock(DevNamesPtr)

        '-- Ci scrivo dentro la struttura _DEVNAMES
        Marshal.StructureToPtr(pdevnames, MyVoidPtr, False)

        ' Base address; each string is copied to base plus its character offset times the
        ' character size.
        loffset = MyVoidPtr.ToInt64

        '-- Driver Name
        b = LP_Encoding.GetBytes(Me.DriverName & ControlChars.NullChar)
        ' The appended NullChar is encoded too, so b.Length includes the terminator the header
        ' layout reserved with its +1.
        Marshal.Copy(b, 0, New System.IntPtr(loffset + (pdevnames.wDriverOffset * DimAppoggio)), b.Length)
        '-- Device Name
        b = LP_Encoding.GetBytes(Me.DeviceName & ControlChars.NullChar)
        Marshal.Copy(b, 0, New System.IntPtr(loffset + (pdevnames.wDeviceOffset * DimAppoggio)), b.Length)
        '-- Output Name
        b = LP_Encoding.GetBytes(Me.OutputName & ControlChars.NullChar)
        Marshal.Copy(b, 0, New System.IntPtr(loffset + (pdevnames.wOutputOffset * DimAppoggio)), b.Length)

        GlobalUnlock(DevNamesPtr)
        ' The handle is unlocked before it is handed over and is freed straight after, pairing the
        ' GlobalAlloc above.
        PrinterSettings.SetHdevnames(DevNamesPtr)
        GlobalFree(DevNamesPtr)
    End Sub
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GlobalAlloc(ByVal uFlags As Integer, ByVal dwBytes As IntPtr) As IntPtr
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GlobalLock(ByVal handle As IntPtr) As IntPtr
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GlobalUnlock(ByVal handle As IntPtr) As Integer
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GlobalFree(ByVal handle As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Sequential layout of four Int16 fields gives the 8-byte header whose size sets the driver
    ''' offset; the field order is the order of the native header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
        Private Class _DEVNAMES
        '-- Fa in modo che tutti i membri della struttura siano inizializzati su 0
        '-- Quindi non devo inizializzarli prima di scriverci sopra
        Public wDriverOffset As Int16
        Public wDeviceOffset As Int16
        Public wOutputOffset As Int16
        Public wDefault As Int16
    End Class
End Class
