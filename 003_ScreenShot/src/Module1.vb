' Takes a screenshot of a Windows CE device's primary screen and saves it as a JPEG. Main gets a
' device context for a screen-sized bitmap and another for the screen, copies the pixels with
' BitBlt, then releases both before saving.
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms

Module Module1

    ''' <summary>
    ''' Raster operation passed to BitBlt as dwRop, so source pixels are copied unchanged.
    ''' </summary>
    Private Const SRCCOPY As Long = &HCC0020

    Sub Main()

        ' Other systems exit here, before any coredll.dll function declared below is called.
        If Not Environment.OSVersion.ToString.StartsWith("Microsoft Windows CE") Then
            MsgBox("Runing only of Microsoft Windows CE (ARMV4) Device!", MsgBoxStyle.Information, "Massage...")
            Exit Sub
        End If

        Dim device_width As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim device_height As Integer = Screen.PrimaryScreen.Bounds.Height

        Dim device_snapshot As New Bitmap(device_width, device_height, PixelFormat.Format32bppRgb)

        Dim device_snapshot_graphics As Graphics = Graphics.FromImage(device_snapshot)
        Dim device_snapshot_hdc As IntPtr = device_snapshot_graphics.GetHdc

        ' A zero window handle asks GetDC for the device context of the entire screen.
        Dim wind_hdc As IntPtr = GetDC(System.IntPtr.Zero)

        ' Copying from origin with the bitmap's own size fills it exactly, for example 240 by 320
        ' pixels.
        BitBlt(device_snapshot_hdc, 0, 0, device_width, device_height, wind_hdc, 0, 0, SRCCOPY)
        ReleaseDC(System.IntPtr.Zero, wind_hdc)
        ' Releasing the bitmap's device context puts the copied pixels into the bitmap before it is saved.
        device_snapshot_graphics.ReleaseHdc(device_snapshot_hdc)
        device_snapshot_graphics.Dispose()

        device_snapshot.Save("Capt.jpeg", ImageFormat.Jpeg)

    End Sub

    Public Declare Function BitBlt Lib "coredll.dll" (ByVal hDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    Public Declare Function GetDC Lib "coredll.dll" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "coredll.dll" (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Int32

End Module
