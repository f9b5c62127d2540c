' Holds shared helpers: a theme colour and a fixed set of preloaded fonts, Win32 declarations for
' windows, carets, regions and INI files, embedded-resource loading with sound playback, small
' string and array utilities, rounded window shapes, registry and INI storage, and struct-to-byte
' marshaling. The INI helpers share one piece of state, the base file name in iniFileName.
' SetIniFile sets it and AppProFileName turns it into a path in the application folder, so
' SetIniFile should run before GetIniS, GetIniN, SetIniS, SetIniN, DelIniKey, DelIniSec or
' GetIniInfo. play depends on LoadResData to fill its byte buffer, and the read helpers fall back
' to caller-supplied defaults.
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.InteropServices

Module Wordfunc
    '-------------
    '颜色定义
    Public PlaySound As Boolean = True
    Public MainColor As Color = Color.FromArgb(&HFF, 14, 168, 68)   '主题色
    Public NameFont As String = "黑体"
    ''' <summary>
    ''' Base size in pixels for every font below. Each field adds an offset to it, so changing t
    ''' rescales all of them together.
    ''' </summary>
    Dim t As Single = 14
    Dim Gt As GraphicsUnit = GraphicsUnit.Pixel
    ''' <summary>
    ''' Sizes use GraphicsUnit.Pixel, so FN_7 is 15 px whatever the DPI, and 134 is passed as the
    ''' GDI character set for every font. With Option Infer Off and no As clause, each of these
    ''' fields is typed Object, so callers use it late bound or cast it to Font.
    ''' </summary>
    Public FN_7 = New Font(NameFont, t + 1, FontStyle.Regular, Gt, 134)
    Public FN_8 = New Font(NameFont, t + 2, FontStyle.Regular, Gt, 134)
    Public FN_9 = New Font(NameFont, t + 3, FontStyle.Regular, Gt, 134)
    Public FN_10 = New Font(NameFont, t + 4, FontStyle.Regular, Gt, 134)
    Public FN_12 = New Font(NameFont, t + 6, FontStyle.Regular, Gt, 134)
    Public FN_14 = New Font(NameFont, t + 8, FontStyle.Regular, Gt, 134)
    Public FN_16 = New Font(NameFont, t + 10, FontStyle.Regular, Gt, 134)
    Public FN_17 = New Font(NameFont, t + 11, FontStyle.Regular, Gt, 134)
    Public FN_18 = New Font(NameFont, t + 12, FontStyle.Regular, Gt, 134)
    Public FN_20 = New Font(NameFont, t + 14, FontStyle.Regular, Gt, 134)

    Public FN_6B = New Font(NameFont, t + 0, FontStyle.Bold, Gt, 134)
    Public FN_7B = New Font(NameFont, t + 1, FontStyle.Bold, Gt, 134)
    ''' <summary>
    ''' The one fractional size: 14 + 1.5 gives 15.5 px.
    ''' </summary>
    Public FN_7_5B = New Font(NameFont, t + 1.5F, FontStyle.Bold, Gt, 134)
    Public FN_8B = New Font(NameFont, t + 2, FontStyle.Bold, Gt, 134)
    Public FN_9B = New Font(NameFont, t + 3, FontStyle.Bold, Gt, 134)
    Public FN_10B = New Font(NameFont, t + 4, FontStyle.Bold, Gt, 134)
    Public FN_11B = New Font(NameFont, t + 5, FontStyle.Bold, Gt, 134)
    Public FN_12B = New Font(NameFont, t + 6, FontStyle.Bold, Gt, 134)
    Public FN_14B = New Font(NameFont, t + 8, FontStyle.Bold, Gt, 134)
    Public FN_16B = New Font(NameFont, t + 10, FontStyle.Bold, Gt, 134)
    ''' <summary>
    ''' As with the others, FN_n is t + n - 6 px: FN_18B is 26 px and FN_30B 38 px.
    ''' </summary>
    Public FN_18B = New Font(NameFont, t + 12, FontStyle.Bold, Gt, 134)
    Public FN_30B = New Font(NameFont, t + 24, FontStyle.Bold, Gt, 134)

    Public FN_7L = New Font(NameFont, t + 1, FontStyle.Underline, Gt, 134)
    Public FN_8L = New Font(NameFont, t + 2, FontStyle.Underline, Gt, 134)
    Public FN_9L = New Font(NameFont, t + 3, FontStyle.Underline, Gt, 134)
    '-------------

    '-----------------------------------------------------------------------------------
    Public Declare Function FlashWindow Lib "user32" (ByVal hwnd As Integer, ByVal bInvert As Integer) As Integer
    ''' <summary>
    ''' The ANSI entry point is aliased, so the file name is marshaled in the system code page, and
    ''' the icon handle comes back as an Integer.
    ''' </summary>
    Public Declare Function ExtractIcon Lib "shell32.dll" Alias _
        "ExtractIconA" (ByVal hInst As Integer, _
            ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As Integer
    Private Declare Function RegSetValue Lib "advapi32.dll" Alias "RegSetValueA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
    Public Declare Function SendMessageA Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal txt As String) As Boolean
    Public Declare Function ReleaseCapture Lib "user32" () As Boolean
    Public Declare Function GetCursorPos Lib "user32" (ByRef p As Point) As Boolean
    Public Declare Function SetCursorPos Lib "user32" (ByVal x As Integer, ByVal y As Integer) As Boolean
    '创建插入符号
    Public Declare Function CreateCaret Lib "user32" (ByVal hwnd As Integer, ByVal hBitmap As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    '显示插入符号
    Public Declare Function ShowCaret Lib "user32" (ByVal hwnd As Integer) As Integer
    '销毁插入符号
    Public Declare Function DestroyCaret Lib "user32" () As Integer
    '隐藏插入符号
    Public Declare Function HideCaret Lib "user32" (ByVal hwnd As Integer) As Integer

    Public Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As IntPtr) As Integer
    Public Declare Function GetWindowDC Lib "user32" (ByVal hwnd As Integer) As IntPtr
    '----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------
    Public Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Passing Nothing as lpString deletes a key, and passing Nothing as lpKeyName deletes a whole
    ''' section; DelIniKey and DelIniSec rely on this.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, ByVal lpFileName As String) As Integer

    Private Declare Function SetWindowRgn Lib "user32" (ByVal hwnd As Integer, ByVal hRgn As Integer, ByVal bRedraw As Boolean) As Integer
    Private Declare Function CreateRectRgn Lib "gdi32" (ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
    Private Declare Function CombineRgn Lib "gdi32" (ByVal hDestRgn As Integer, ByVal hSrcRgn1 As Integer, ByVal hSrcRgn2 As Integer, ByVal nCombineMode As Integer) As Integer
    Private Declare Function CreateRoundRectRgn Lib "gdi32" (ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal X3 As Integer, ByVal Y3 As Integer) As Integer
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer
    '-----------------------------------------------------------------

    Private iniFileName As String

    '--------------
    ' 读取嵌入的资源文件，可选择保存到 FileName
    Public Function LoadResData(ByVal ResFile As String, Optional ByRef nByte() As Byte = Nothing, Optional ByVal FileName As String = "") As String
        ' Returns the string "True" on success and an error message otherwise, so callers compare
        ' against "True" rather than test a Boolean; the bytes come back through nByte.
        Try
            Dim asm As Assembly = Assembly.GetExecutingAssembly()
            ' The prefix comes from the first manifest resource name: the text up to and including
            ' its first dot is kept and ResFile is appended, so a first name "App.a.wav" with
            ' ResFile "b.wav" gives "App.b.wav". A first name with no dot gives InStr 0 and leaves
            ' ResFile alone. No resources at all, or none under the built name, raises an
            ' exception that lands in the Catch.
            Dim resName As String = asm.GetManifestResourceNames()(0)
            resName = resName.Substring(0, InStr(resName, ".")) & ResFile
            Dim resStream As Stream = asm.GetManifestResourceStream(resName)
            ' Sized from the stream length, so the array holds exactly the resource.
            nByte = New Byte(CInt(resStream.Length - 1)) {}
            resStream.Read(nByte, 0, nByte.Length)
            resStream.Close()
            If FileName <> "" Then
                ' Overwrites any existing file because append is False.
                My.Computer.FileSystem.WriteAllBytes(FileName, nByte, False)
            End If
            LoadResData = "True"
        Catch ex As Exception
            LoadResData = "读嵌入的资源文件失败! " & ex.Message
        End Try
    End Function
    '--------------
    Public Sub play(ByVal file As String)
        Dim nbyte As Byte() = Nothing
        ' A resource that cannot be read plays nothing.
        If LoadResData(file, nbyte, "") <> "True" Then Exit Sub
        ' Stops whatever sound is already playing, then blocks the calling thread until this one
        ' has finished.
        My.Computer.Audio.Stop()
        My.Computer.Audio.Play(nbyte, AudioPlayMode.WaitToComplete)
    End Sub
    '--------------
    ' 功能:Split函数按空格拆分取值
    '例如:sSource="我 今天 学习啊!           "：
    ' 1>Word(sSource,n)=我
    ' 2>Word(sSource,n)=今天
    ' 3>Word(sSource,n)=学习啊!
    ' 4>Word(sSource,n)="" n>3 均返回空
    ' 参数说明
    '  sSource:要操作的原字符串
    '        n:要取得的单词所在的位置
    Public Function Word(ByVal sSource As String, ByRef n As Integer) As String
        ' n is ByRef, so a value below 1 is also changed to 1 in the caller's variable.
        If n < 1 Then n = 1
        Dim sRet() As String
        ' Each single space is a separator, so runs of spaces yield empty entries: "a  b" splits
        ' into "a", "", "b", and Word(...,2) returns "".
        sRet = Split(sSource, " ") '如果要按其他符号拆分，只需将" "换成其
        If n > sRet.Length Then Return ""
        Word = sRet(n - 1)
    End Function
    '-----------------------------------------------------------------------------------
    Public Function CutArray(ByRef A() As Object, ByVal x As Object) As Integer
        ' Compacts A in place. Elements after the first match of x that are not x slide forward to
        ' fill the gaps, and the returned count is how many leading slots are now meaningful;
        ' slots past it keep stale values.
        Dim i As Integer, j As Integer
        Dim D As Integer
        For i = 0 To A.Length - 1
            ' Is compares references, so a boxed number or string equal in value but held in a
            ' separate object does not match.
            If A(i) Is x Then
                For j = i + 1 To A.Length - 1
                    If A(j) IsNot x Then
                        A(i + D) = A(j)
                        D = D + 1
                    End If
                Next
                ' Example: A = {p, x, q, x, r} finds x at i = 1, copies q to A(1) and r to A(2),
                ' and returns 3, leaving A = {p, q, r, x, r}.
                Return i + D
            End If
        Next
        ' No element is x, so the whole array counts as kept.
        Return A.Length
    End Function
    '---------------------------------------------------------
    '以下是制作可在设计模式下正常使用的窗体程序
    Function IsDesignMode() As Boolean   '   判断当前环境是否为设计环境
        Dim is_design As Boolean = False
        ' Either the license manager's design-time mode or a host process named devenv counts as
        ' design mode.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then is_design = True
        If Process.GetCurrentProcess.ProcessName = "devenv" Then is_design = True
        Return is_design
    End Function
    '----------------------------------------------------------

    Public Sub SetIniFile(Optional ByVal File As String = "local")
        ' Only stores the base name; AppProFileName builds the path on each access.
        iniFileName = File
    End Sub

    ''' <summary>
    ''' Returns a GraphicsPath typed as Object, so callers cast it. Each corner is an arc in a
    ''' square of side 2 × cornerRadius, drawn clockwise from the top-left, with straight edges in
    ''' between and CloseFigure joining the end back to the start. For rect (0, 0, 100, 50) and
    ''' radius 10, the arc squares sit at (0,0), (80,0), (80,30) and (0,30), each 20 wide.
    ''' </summary>
    Public Function CreateRoundPath(rect As Rectangle, Optional cornerRadius As Single = 0) As Object
        Dim path As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        path.AddArc(rect.X, rect.Y, cornerRadius * 2, cornerRadius * 2, 180, 90)
        path.AddLine(rect.X + cornerRadius, rect.Y, rect.Right - cornerRadius * 2, rect.Y)
        path.AddArc(rect.X + rect.Width - cornerRadius * 2, rect.Y, cornerRadius * 2, cornerRadius * 2, 270, 90)
        path.AddLine(rect.Right, rect.Y + cornerRadius * 2, rect.Right, rect.Y + rect.Height - cornerRadius * 2)
        path.AddArc(rect.X + rect.Width - cornerRadius * 2, rect.Y + rect.Height - cornerRadius * 2, cornerRadius * 2, cornerRadius * 2, 0, 90)
        path.AddLine(rect.Right - cornerRadius * 2, rect.Bottom, rect.X + cornerRadius * 2, rect.Bottom)
        path.AddArc(rect.X, rect.Bottom - cornerRadius * 2, cornerRadius * 2, cornerRadius * 2, 90, 90)
        path.AddLine(rect.X, rect.Bottom - cornerRadius * 2, rect.X, rect.Y + cornerRadius * 2)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' style -1 insets the region by one pixel on each side and uses 7×7 corner ellipses. 1 uses
    ''' the full size with 7×7 corners, and any other value uses the full size with corners 15 wide
    ''' and 25 high.
    ''' </summary>
    Public Sub SetAutoRgn(hwnd As Integer, si As Size, Optional style As Integer = 0)
        Dim hRgn As Integer
        If style = -1 Then   '无边框
            hRgn = CreateRoundRectRgn(1, 1, si.Width - 1, si.Height - 1, 7, 7)
        ElseIf style = 1 Then
            hRgn = CreateRoundRectRgn(0, 0, si.Width, si.Height, 7, 7)
        Else
            hRgn = CreateRoundRectRgn(0, 0, si.Width, si.Height, 15, 25)
        End If
        ' Once SetWindowRgn succeeds the system owns the region, so the handle is deleted only when
        ' it fails.
        If SetWindowRgn(hwnd, hRgn, True) = 0 Then DeleteObject(hRgn)
    End Sub


    Public Sub RegWrite(ByVal Key As String, Optional ByVal str As String = "")
        ' On Error Resume Next hides every failure, such as WScript.Shell being unavailable, so a
        ' write can fail without any sign to the caller.
        On Error Resume Next
        ' Every value lives under this fixed HKEY_CURRENT_USER key, with Key appended as the value
        ' name.
        Dim ss As String = "HKEY_CURRENT_USER\Software\ddgl\message\"
        Dim wshshell As Object
        wshshell = CreateObject("Wscript.Shell")
        wshshell.RegWrite(ss & Key, str, "REG_SZ")
        wshshell = Nothing
    End Sub


    Public Function RegRead(ByVal Key As String, Optional ByVal str As String = "") As String
        On Error Resume Next
        Dim ss As String = "HKEY_CURRENT_USER\Software\ddgl\message\"
        Dim re As String
        Dim wshshell As Object
        wshshell = CreateObject("Wscript.Shell")
        re = wshshell.RegRead(ss & Key)
        wshshell = Nothing
        ' A missing value makes RegRead raise an error, and with Resume Next, re stays Nothing,
        ' which VB compares equal to "", so str is returned. An existing but empty value returns
        ' str as well.
        If re = "" Then re = str
        Return re
    End Function

    Public Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        On Error Resume Next
        ' The buffer is pre-filled with 256 NUL characters. The ByVal String declaration lets the
        ' API write into it, and the text is cut at the first NUL.
        Dim strBuf As String = New String(Chr(0), 256)
        ' When the key is missing, the API copies lpDefault, so the default comes back through the
        ' same path.
        GetPrivateProfileString(Section, AppName, lpDefault, strBuf, Len(strBuf), FileName)
        Return Left(strBuf, InStr(strBuf, Chr(0)) - 1)
    End Function

    Public Function WriteINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As Integer
        ' lpDefault here is the value written to the file; the API returns nonzero on success.
        Return WritePrivateProfileString(Section, AppName, lpDefault, FileName)
    End Function

    Public Function GetIniS(ByVal SectionName As String, ByVal KeyWord As String, Optional ByVal DefString As String = "") As String
        Dim i As Short
        Dim nBuf As String = Space(144)
        Dim BufString As String
        Dim FI As Integer
        Dim CTemp As String = ""
        Dim SZ As Integer = 144
        ' An empty default is passed so that a return of 0 means the key is missing or empty. The
        ' API copies at most 143 characters into the 144-character buffer.
        FI = GetPrivateProfileString(SectionName, KeyWord, CTemp, nBuf, SZ, AppProFileName(iniFileName))

        If FI > 0 Then
            BufString = ""
            ' Characters are copied up to the first NUL, which the API places after the value.
            For i = 1 To SZ
                If Asc(Mid$(nBuf, i, 1)) = 0 Then Exit For
                BufString = BufString & Mid$(nBuf, i, 1)
            Next
        Else
            ' On 0, the caller's DefString is written into the file and returned, so a missing or
            ' empty key is created with the default on its first read.
            WritePrivateProfileString(SectionName, KeyWord, DefString, AppProFileName(iniFileName))
            BufString = DefString
        End If
        GetIniS = BufString
    End Function

    Public Function GetIniN(ByVal SectionName As String, ByVal KeyWord As String, Optional ByVal DefValue As Integer = 0) As Integer
        Dim Temp As Integer = DefValue
        Dim Ret As Integer
        Dim TempStr As String
        Dim CTemp As Integer = DefValue
        ' GetPrivateProfileInt returns DefValue when the key or section is missing. Unlike
        ' GetIniS, this read leaves the file as it is.
        Ret = GetPrivateProfileInt(SectionName, KeyWord, CTemp, AppProFileName(iniFileName))
        If Temp <> DefValue Then
            TempStr = "" & Temp
            Temp = WritePrivateProfileString(SectionName, KeyWord, TempStr, AppProFileName(iniFileName))
        End If

        GetIniN = Ret
    End Function

    ' #############################################################################
    ' ##### 保存 SectionName Section 的 KeyWord 关键字的 ValStr 字符串
    ' #############################################################################
    Public Sub SetIniS(ByVal SectionName As String, ByVal KeyWord As String, ByVal ValStr As String)
        ' The API creates the file and the section if they do not exist yet.
        WritePrivateProfileString(SectionName, KeyWord, ValStr, AppProFileName(iniFileName))
    End Sub


    Public Sub SetIniN(ByVal SectionName As String, ByVal KeyWord As String, ByVal ValInt As Integer)
        ' Str puts a leading space before non-negative numbers, so 42 is stored as " 42" while -3
        ' is stored as "-3".
        Dim OStr As String = Str(ValInt)

        ' Any exception from the write is swallowed, so the caller gets no sign of a failed write.
        Try
            WritePrivateProfileString(SectionName, KeyWord, OStr, AppProFileName(iniFileName))
        Catch ex As Exception
        End Try


    End Sub

    Public Sub DelIniKey(ByVal SectionName As String, ByVal KeyWord As String)
        Dim OStr As String = Nothing
        ' Removes only KeyWord; the other keys of the section stay.
        WritePrivateProfileString(SectionName, KeyWord, OStr, AppProFileName(iniFileName))
    End Sub

    Public Sub DelIniSec(ByVal SectionName As String)
        Dim OStr As String = Nothing
        ' Removes the section header together with all of its keys.
        WritePrivateProfileString(SectionName, OStr, "", AppProFileName(iniFileName))
    End Sub




    Public Function AppProFileName(ByVal iniFileName As String) As String
        ' The parameter shadows the module field, so the caller decides which name is used:
        ' "local" gives "local.ini" in the application's folder.
        AppProFileName = My.Application.Info.DirectoryPath & "\" & iniFileName & ".ini"
    End Function

    ''' <summary>
    ''' Counts the lines in iniSection that contain "=" by scanning the file text rather than
    ''' through the profile API, so comment lines holding "=" are counted as well.
    ''' </summary>
    Public Function GetIniInfo(ByVal iniSection As String) As Short
        Dim i As Integer
        Dim It As Short
        Dim content As String
        Dim ikc As Integer
        Dim ia As StreamReader
        ' A file not yet written holds no section, so the count is 0.
        If Not File.Exists(AppProFileName(iniFileName)) Then Return 0
        ia = New StreamReader(AppProFileName(iniFileName))
        content = ""
        Try
            content = ia.ReadToEnd
        Catch ex As Exception
        End Try
        ia.Close()
        ia.Dispose()

        Dim KeyCount As Short = 0

        Dim vList() As String = content.Split(vbCrLf)
        Dim b As Integer = UBound(vList)
        For ikc = 0 To b
            ' The header match is a substring test, so "[a]" also matches a line such as "x[a]y".
            ' When nothing matches, the loop leaves ikc at b + 1.
            If InStr(vList(ikc), "[" & iniSection & "]") > 0 Then Exit For
        Next

        ' Covers both a missing header and a header on the last line, which has no keys after it.
        If ikc >= b Then Return 0

        For It = ikc + 1 To b
            ' The section ends at the next line holding both "[" and "]". If none is found, It
            ' passes b and is clamped to b below.
            If InStr(vList(It), "[") > 0 And InStr(vList(It), "]") > 0 Then Exit For
        Next

        If It >= b Then It = b
        ' The range includes the header line and the next header. With lines "[s]", "a=1", "b=2",
        ' "[t]", ikc is 0, It is 3 and the count is 2.
        For i = ikc To It
            If InStr(vList(i), "=") > 0 Then KeyCount = KeyCount + 1
        Next

        Return KeyCount
    End Function
    ' -----------------------------------------
    ' 结构和byte相互转换
    Public Function StructureToByteArray(ByVal oStructure As Object) As Byte()
        ' Marshal.SizeOf gives the unmanaged size, so the bytes follow the structure's marshaling
        ' layout, not its managed layout.
        Dim lLen As Integer = Marshal.SizeOf(oStructure)
        Dim oCurBytes(lLen - 1) As Byte
        Dim lRes As IntPtr = Marshal.AllocHGlobal(lLen)
        ' The structure is written to unmanaged memory, copied into the managed array, and then
        ' the unmanaged block is freed.
        Marshal.StructureToPtr(oStructure, lRes, False)
        Marshal.Copy(lRes, oCurBytes, 0, lLen)
        Marshal.FreeHGlobal(lRes)
        Return oCurBytes
    End Function

    Public Function ByteArrayToStructure(ByVal arrByte() As Byte, ByVal oType As Type) As Object
        Dim lLen As Integer = Marshal.SizeOf(oType)
        ' An array shorter than the structure gives Nothing; a longer one has only its first lLen
        ' bytes used.
        If (lLen > arrByte.Length) Then Return Nothing
        Dim lPtr As IntPtr = Marshal.AllocHGlobal(lLen)
        Marshal.Copy(arrByte, 0, lPtr, lLen)
        ' The result is a boxed object of oType, which the caller casts.
        ByteArrayToStructure = Marshal.PtrToStructure(lPtr, oType)
        Marshal.FreeHGlobal(lPtr)
    End Function
End Module
