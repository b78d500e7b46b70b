' Extension methods on Process that read its window title, executable path, icon and window class
' through .NET and Win32 calls. Path asks kernel32 for the full image name on OS major version 6
' or later, and reads MainModule otherwise. GetIcon extracts an icon from that path and caches it
' per path string, and GetIconImage turns it into a bitmap.
Imports System.Runtime.InteropServices
Imports System.Text
Module Extensions
    <System.Flags> _
    Enum ProcessAccessFlags As UInteger
        All = &H1F0FFF
        Terminate = &H1
        CreateThread = &H2
        VMOperation = &H8
        VMRead = &H10
        VMWrite = &H20
        DupHandle = &H40
        SetInformation = &H200
        QueryInformation = &H400
        QueryLimitedInformation = &H1000
        Synchronize = &H100000
    End Enum
    <Runtime.CompilerServices.Extension> Public Function [Name](altPP As Process) As String
        Try
            ' Keeps the title text before the first " - ", so "Notes - Editor" gives "Notes". With
            ' no separator, IndexOf returns -1, Strings.Left throws on the negative length, and
            ' the catch returns an empty string.
            Return Strings.Left(altPP.MainWindowTitle, altPP.MainWindowTitle.IndexOf(" - "))
        Catch
            Return String.Empty
        End Try
    End Function

    <DllImport("kernel32.dll")>
    Private Function QueryFullProcessImageName(hprocess As IntPtr, dwFlags As Integer, lpExeName As StringBuilder, ByRef size As Integer) As Boolean
    End Function
    <DllImport("kernel32.dll")>
    Private Function OpenProcess(dwDesiredAccess As ProcessAccessFlags, bInheritHandle As Boolean, dwProcessId As Integer) As IntPtr
    End Function
    Private Declare Function CloseHandle Lib "kernel32.dll" (hHandle As System.IntPtr) As Boolean
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Sub GetClassName(ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer)
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Function Path(this As Process) As String
        Dim pathToExe As String = ""
        If Environment.OSVersion.Version.Major >= 6 Then
            ' Requests only limited query rights, which is the level QueryFullProcessImageName
            ' needs.
            Dim processHandle As IntPtr = OpenProcess(ProcessAccessFlags.QueryLimitedInformation, False, this.Id)
            Try
                If processHandle <> IntPtr.Zero Then
                    Dim builder = New StringBuilder(1024)
                    ' The size argument is passed ByRef with the buffer capacity of 1024. If the
                    ' call returns False, pathToExe stays empty.
                    If QueryFullProcessImageName(processHandle, 0, builder, builder.Capacity) Then
                        pathToExe = builder.ToString()
                    End If
                End If
            Finally
                ' Runs on every exit from the Try block, so the handle is released whether or not
                ' the query succeeds.
                CloseHandle(processHandle)
            End Try
        Else
            pathToExe = this.MainModule.FileName
        End If
        Return pathToExe
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function GetIcon(this As Process) As Drawing.Icon
        ' Static, so the dictionary persists across calls and each path's icon is extracted only
        ' once. A failed lookup or extraction returns Nothing and adds no entry.
        Static db As New Dictionary(Of String, Drawing.Icon)
        Try
            Dim ph As String = Path(this)
            Dim icon As Drawing.Icon
            If db.ContainsKey(ph) Then
                Return db(ph)
            Else
                icon = Drawing.Icon.ExtractAssociatedIcon(ph)
                db.Add(ph, icon)
                Return icon
            End If
        Catch
            Return Nothing
        End Try
    End Function
    <Runtime.CompilerServices.Extension>
    Public Function GetIconImage(this As Process) As Drawing.Image
        ' The null-conditional operator gives Nothing instead of throwing when no icon was found.
        Return GetIcon(this)?.ToBitmap()
    End Function
    <Runtime.CompilerServices.Extension>
    Public Function GetWindowClass(pp As Process) As String
        Dim sb As New StringBuilder("", 256)
        GetClassName(pp.MainWindowHandle, sb, 256)
        Return sb.ToString
    End Function
End Module
