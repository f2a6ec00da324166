Imports System.Management

Imports System.Xml
Imports System.Text
Imports System.Windows.Forms
''' <summary>
''' Licensing gate built from shared functions. The registry value RegisterKind picks the mode: "1"
''' checks a USB dongle, and any other value checks a 31-character registration code against this
''' machine's disk identity. Mode "2" also compares the code's six-digit prefix with a date read
''' from a web server's response headers.
''' </summary>
Public Class RegClass
    ''' <summary>
    ''' Shared table used by CheckDog. Each row holds a 16-byte plaintext in column 0 and its
    ''' expected encrypted form in column 1.
    ''' </summary>
    Public Shared encryptArr1 As New EncryptionArray1()
    ''' <summary>
    ''' Scope XML passed to every dongle Login and GetInfo call in this class.
    ''' </summary>
    Public Shared scope As String = "<dogscope />"
    ''' <summary>
    ''' Returns False and shows a message when registration fails. It also returns False in mode "2"
    ''' when the web date could not be read or when the caller passes exp as True. A registered kind
    ''' other than "2" skips both of those checks. The argument is evaluated by the caller, so its
    ''' expiry result must already be known before this runs.
    ''' </summary>
    Public Shared Function AllowRun(ByVal exp As Boolean) As Boolean
        Dim rt As Boolean = True
        If Not registered() Then
            If findRegisterKind() = "1" Then
                MessageBox.Show("未连接USB加密锁，购买软件请联系QQ客服：10000000", "警告")
            Else
                MessageBox.Show("程序未激活！获取试用码，请联系QQ客服：10000000", "警告")
            End If
            rt = False
            Return rt
        Else
            If findRegisterKind() = "2" Then
                ' "20991231" is the value NetTime returns from its Catch block, so it marks a
                ' failed lookup rather than a real day.
                If NetTime() = "20991231" Then
                    MessageBox.Show("计算机未联网，无法验证激活状态。", "提示")
                    rt = False
                    Return rt
                End If
                If exp Then
                    MessageBox.Show("注册已过期，请重新购买！", "警告")
                    rt = False
                    Return rt
                End If
            End If
        End If
        Return rt
    End Function
    ''' <summary>
    ''' Opens the key with write access and creates it on first run. A new key gets kind "1" and an
    ''' empty code, so an unconfigured machine defaults to the dongle mode. A missing value appends
    ''' nothing to the StringBuilder, so the result is "" rather than Nothing.
    ''' </summary>
    Public Shared Function findRegisterKind() As String
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regKind As System.Text.StringBuilder

        regKey = reg.OpenSubKey("Software\veltetec", True)
        If regKey Is Nothing Then
            regKey = reg.CreateSubKey("Software\veltetec")
            regKey.SetValue("RegisterKind", "1")
            regKey.SetValue("RegistrationCode", "")
        End If
        regKind = New System.Text.StringBuilder()
        regKind.Append(regKey.GetValue("RegisterKind"))
        Dim ret As String = Trim(regKind.ToString())
        Return ret
    End Function
    ''' <summary>
    ''' Returns the server's date as yyyyMMdd. It returns "" when the ping reports a non-zero
    ''' status, when the request does not reach ReadyState 4, or when there is no "date:" header.
    ''' Any exception shows a message and returns "20991231".
    ''' </summary>
    Public Shared Function NetTime() As String
        Dim WMI, oReturn, IPConfig
        Dim Msg, sUrl As String
        Dim nd As String = ""
        Try
            sUrl = "http://www.sohu.com"
            nd = ""

            If sUrl <> "" Then
                WMI = GetObject("winmgmts:\\.\root\cimv2")
                oReturn = WMI.ExecQuery("Select * From Win32_PingStatus Where Address='" & Mid(sUrl, 8) & "'")

                ' A single reply with a missing or non-zero StatusCode leaves the Try block, so nd
                ' stays "" and no request is sent.
                For Each IPConfig In oReturn
                    If IsNothing(IPConfig.StatusCode) Or IPConfig.StatusCode <> 0 Then
                        Exit Try
                    End If
                Next
            End If

            WMI = CreateObject("Microsoft.XMLHTTP")
            With WMI
                ' The request is synchronous (third argument False), so the response is complete
                ' or failed before the next line runs.
                .Open("Get", sUrl, False, "", "")
                ' These headers ask intermediaries not to return a cached response, whose Date
                ' header would be stale.
                .setRequestHeader("If-Modified-Since", "0")
                .setRequestHeader("Cache-Control", "no-cache")
                .setRequestHeader("Connection", "close")
                .Send()
                If .Readystate <> 4 Then Exit Try
                Msg = .getAllResponseHeaders
                ' For a header like "Date: Wkd, DD Mon YYYY hh:mm:ss GMT", the first comma after
                ' "date:" skips the weekday. The text up to "GMT" is then cut off, " GMT" is
                ' re-appended, and the result is parsed so it is treated as UTC.
                Dim N As Integer = InStr(1, Msg, "date:", vbTextCompare)
                If N > 0 Then
                    N = InStr(N, Msg, ",", vbTextCompare)
                    Msg = Trim(Mid(Msg, N + 1))
                    N = InStr(1, Msg, "GMT", vbTextCompare)
                    Msg = Msg.Substring(0, N - 1)
                    nd = Msg & " GMT"
                    Dim myDate As Date = Convert.ToDateTime(nd)
                    nd = Format(myDate.Date, "yyyyMMdd")
                End If
            End With
            WMI = Nothing
            IPConfig = Nothing
            oReturn = Nothing

        Catch ex As Exception
            MessageBox.Show("计算机未联网，无法验证激活状态。", "提示")
            nd = "20991231"
        End Try
        Return nd
    End Function
    ''' <summary>
    ''' Returns True when the code's first six characters, read as a number, are below characters
    ''' 3–8 of netDate. For example, a prefix of "100000" against a netDate of "20100001" gives
    ''' 100000 &lt; 100001, so the code is expired. A code that is not exactly 31 characters never
    ''' counts as expired. With the failure value "20991231", the comparison still runs but the
    ''' message is suppressed.
    ''' </summary>
    Public Shared Function expire(ByVal netDate As String) As Boolean
        Dim isExp As Boolean = False
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regKind As System.Text.StringBuilder

        regKey = reg.OpenSubKey("Software\veltetec", True)
        If regKey Is Nothing Then
            regKey = reg.CreateSubKey("Software\veltetec")
            regKey.SetValue("RegistrationCode", "")
        End If
        regKind = New System.Text.StringBuilder()
        regKind.Append(regKey.GetValue("RegistrationCode"))
        Dim regCode As String = regKind.ToString()
        If regCode.Length = 31 Then
            If Val(regCode.Substring(0, 6)) < Val(netDate.Substring(2, 6)) Then
                isExp = True
                If netDate <> "20991231" Then
                    MessageBox.Show("注册已过期，请重新购买！")
                End If
            End If
        End If
        Return isExp
    End Function
    ''' <summary>
    ''' Mode "1" defers entirely to the dongle check. Any other mode needs a stored 31-character
    ''' code that equals FindRegNB rebuilt from this machine's FindID and the code's own
    ''' six-character prefix. Because the code is regenerated and compared exactly, any change to
    ''' FindID, Convert2Number, FindRegNB or GetSegment invalidates every issued code.
    ''' </summary>
    Public Shared Function registered() As Boolean
        Dim reg As Microsoft.Win32.RegistryKey
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regyear As String
        Dim checkResult As Boolean = True
        checkResult = False
        reg = Microsoft.Win32.Registry.CurrentUser
        regKey = reg.OpenSubKey("Software\veltetec", True)
        If regKey Is Nothing Then
            regKey = reg.CreateSubKey("Software\veltetec")
        End If
        Dim regkind = findRegisterKind()
        If regkind = "1" Then
            Return (CheckDog() = 0)
        Else
            Dim regCode1 As New System.Text.StringBuilder()
            regCode1.Append(regKey.GetValue("RegistrationCode"))

            Dim regCode = Trim(regCode1.ToString())
            regyear = ""
            If regCode.Length = 31 Then
                regyear = regCode.Substring(0, 6)
                Dim temp As String = Trim(FindRegNB(FindID(), regyear))
                If regCode = temp Then
                    checkResult = True
                End If
            Else
                checkResult = False
            End If
        End If

        Return checkResult
    End Function

    ''' <summary>
    ''' Uses the first non-empty disk signature of a fixed hard disk. If there is none, or it is
    ''' "0", it uses the first non-empty serial number converted to digits. Each For Each calls Get
    ''' again, so the WMI query runs twice on the fallback path.
    ''' </summary>
    Public Shared Function FindID() As String
        Dim moSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive Where MediaType=""Fixed hard disk media""")
        Dim TtlID As String = ""
        Dim return_value As ManagementObject
        For Each return_value In moSearcher.Get()
            TtlID = Trim(return_value("signature"))
            If TtlID <> "" Then Exit For
        Next

        If TtlID = "" Or TtlID = "0" Then
            For Each return_value In moSearcher.Get()
                TtlID = Trim(return_value("serialnumber"))
                If TtlID <> "" Then
                    TtlID = Convert2Number(TtlID)
                    Exit For
                End If
            Next
        End If
        ' Replaces the first two characters with "3". FindRegNB later uses the first digit both as
        ' a character position and as a Select Case key, and a leading zero would suit neither.
        If Mid(TtlID, 1, 1) = "0" Then
            TtlID = "3" & TtlID.Substring(2)
        End If
        Return TtlID
    End Function
    ''' <summary>
    ''' Keeps at most the first 10 characters. A non-digit becomes the last digit of its character
    ''' code, and a digit "0" becomes "3". For example, "AB01" gives A=65→"5", B=66→"6", "0"→"3",
    ''' "1"→"1", so the result is "5631".
    ''' </summary>
    Public Shared Function Convert2Number(ByVal diskID As String) As String
        Dim TmpID As String
        Dim Remnum As Integer
        Dim As1 As String
        Dim TmpID1 As String
        TmpID = ""
        For i = 1 To diskID.Length
            If Not IsNumeric(Mid(diskID, i, 1)) Then
                Remnum = Asc(Mid(diskID, i, 1))
                As1 = Mid(Remnum.ToString(), Remnum.ToString().Length, 1)
                TmpID &= As1
            Else
                TmpID1 = Mid(diskID, i, 1)
                If TmpID1 = "0" Then
                    TmpID1 = "3"
                End If
                TmpID &= TmpID1
            End If
            If i = 10 Then Exit For
        Next

        Return TmpID
    End Function
    ''' <summary>
    ''' Builds 25 characters from diskID padded with a fixed digit tail, and returns nD followed by
    ''' the encoded segments. A six-character nD therefore yields a 31-character code when all five
    ''' segments have five characters.
    ''' </summary>
    Public Shared Function FindRegNB(ByVal diskID As String, ByVal nD As String) As String
        Dim TmpNum, IDNum As Integer
        Dim BID1, BID2, BID3, BID4, BID5 As String
        Dim TmpID0 As String
        Dim Remainder As String
        '取9位序列号，这个是加密的序列号。
        If diskID = "" Then Return "error"
        '防止出问题返回个值
        TmpID0 = ""
        Remainder = ""
        If nD = "" Then
            Remainder = "3896713417822420151218157"
        Else
            Remainder = nD & "13417822420151218157"

        End If
        ' A diskID of 25 or more characters pushes the padding out entirely. Shorter IDs are
        ' completed from Remainder, so nD influences the result only when diskID is short.
        TmpID0 = Mid(diskID & Remainder, 1, 25)
        ' The seed is the digit sum at positions 1–6, 12 and 24, plus the digit at the position
        ' named by the first digit, divided by 7 and truncated; letters count as 0. For diskID
        ' "1234567890" with an empty nD: 21 + 8 + 4 + 1 = 34, and 34/7 truncates to 4.
        TmpNum = Int(Val(Val(Val(Mid(TmpID0, 1, 1)) + Val(Mid(TmpID0, 2, 1)) + Val(Mid(TmpID0, 3, 1)) + _
                    Val(Mid(TmpID0, 4, 1)) + Val(Mid(TmpID0, 5, 1)) + Val(Mid(TmpID0, 6, 1)) + _
                              Val(Mid(TmpID0, 12, 1)) + Val(Mid(TmpID0, 24, 1)) + _
                              Val(Mid(TmpID0, Val(Mid(TmpID0, 1, 1)), 1))) / 7))
        '产生种子
        BID1 = Mid(GetSegment(TmpID0, TmpNum, 0), 1, 5)
        ' Each call recomputes all five products in GetSegment and keeps the first five characters
        ' of the requested one.
        BID2 = Mid(GetSegment(TmpID0, TmpNum, 1), 1, 5)
        BID3 = Mid(GetSegment(TmpID0, TmpNum, 2), 1, 5)
        BID4 = Mid(GetSegment(TmpID0, TmpNum, 3), 1, 5)
        BID5 = Mid(GetSegment(TmpID0, TmpNum, 4), 1, 5)
        '运算
        If Mid(BID1, 5, 1) <> 0 Then BID1 = ReverseString(BID1)
        BID3 = ReverseString(BID3)
        BID5 = ReverseString(BID5)
        ' The replacements run in order on the already-changed string, so an earlier substitution
        ' can create or destroy a later pair. Reordering any line here changes every code. Each
        ' swap exchanges two characters for two, so segment lengths are kept.
        BID1 = Replace(BID1, "27", "F4")
        BID1 = Replace(BID1, "91", "7K")
        BID1 = Replace(BID1, "72", "1Z")
        BID1 = Replace(BID1, "19", "HG")
        BID1 = Replace(BID1, "56", "O3")
        BID1 = Replace(BID1, "65", "T7")
        BID1 = Replace(BID1, "83", "R0")
        BID1 = Replace(BID1, "38", "E8")
        BID1 = Replace(BID1, "01", "NM")
        BID1 = Replace(BID1, "10", "SW")

        BID2 = Replace(BID2, "30", "G5")
        BID2 = Replace(BID2, "03", "UH")
        BID2 = Replace(BID2, "55", "I8")
        BID2 = Replace(BID2, "66", "PS")
        BID2 = Replace(BID2, "23", "NZ")
        BID2 = Replace(BID2, "32", "8Q")
        BID2 = Replace(BID2, "14", "1L")
        BID2 = Replace(BID2, "41", "XS")
        BID2 = Replace(BID2, "74", "9U")
        BID2 = Replace(BID2, "47", "NT")
        '第一级代换完
        '----------------------------------------------------------------
        BID3 = Replace(BID3, "27", "F4")
        BID3 = Replace(BID3, "91", "7K")
        BID3 = Replace(BID3, "72", "1Z")
        BID3 = Replace(BID3, "19", "HG")
        BID3 = Replace(BID3, "56", "O3")
        BID3 = Replace(BID3, "32", "T7")
        BID3 = Replace(BID3, "14", "A0")
        BID3 = Replace(BID3, "41", "E8")
        BID3 = Replace(BID3, "74", "UM")
        BID3 = Replace(BID3, "47", "SW")
        '--------------------------------------------------------------
        BID4 = Replace(BID4, "27", "Z3")
        BID4 = Replace(BID4, "91", "8F")
        BID4 = Replace(BID4, "72", "1K")
        BID4 = Replace(BID4, "19", "PS")
        BID4 = Replace(BID4, "56", "O1")
        BID4 = Replace(BID4, "65", "M3")
        BID4 = Replace(BID4, "83", "L0")
        BID4 = Replace(BID4, "38", "E5")
        BID4 = Replace(BID4, "01", "XD")
        BID4 = Replace(BID4, "10", "PW")
        '-----------------------------------------------------------------
        BID5 = Replace(BID5, "30", "C4")
        BID5 = Replace(BID5, "03", "UX")
        BID5 = Replace(BID5, "55", "I6")
        BID5 = Replace(BID5, "66", "PS")
        BID5 = Replace(BID5, "23", "MC")
        BID5 = Replace(BID5, "32", "8Q")
        BID5 = Replace(BID5, "14", "0L")
        BID5 = Replace(BID5, "41", "XE")
        BID5 = Replace(BID5, "74", "9U")
        BID5 = Replace(BID5, "47", "NT")
        ' The first diskID digit chooses the segment order. A value outside 1–9 matches no Case,
        ' leaving every part empty, so the result is just nD and fails the 31-character check.
        IDNum = Val(Mid(diskID, 1, 1))
        Dim TmpBID1, TmpBID2, TmpBID3, TmpBID4, TmpBID5 As String
        TmpBID1 = "" : TmpBID2 = "" : TmpBID3 = "" : TmpBID4 = "" : TmpBID5 = ""
        Select Case IDNum
            Case 1
                TmpBID1 = BID2
                TmpBID2 = BID4
                TmpBID3 = BID1
                TmpBID4 = BID5
                TmpBID5 = BID3
            Case 2
                TmpBID1 = BID4
                TmpBID2 = BID1
                TmpBID3 = BID3
                TmpBID4 = BID2
                TmpBID5 = BID5
            Case 3
                TmpBID1 = BID3
                TmpBID2 = BID1
                TmpBID3 = BID4
                TmpBID4 = BID5
                TmpBID5 = BID2
            Case 4
                TmpBID1 = BID1
                TmpBID2 = BID2
                TmpBID3 = BID4
                TmpBID4 = BID5
                TmpBID5 = BID3
            Case 5
                TmpBID1 = BID2
                TmpBID2 = BID4
                TmpBID3 = BID1
                TmpBID4 = BID5
                TmpBID5 = BID3
            Case 6
                TmpBID1 = BID2
                TmpBID2 = BID4
                TmpBID3 = BID1
                TmpBID4 = BID5
                TmpBID5 = BID3
            Case 7
                TmpBID1 = BID2
                TmpBID2 = BID4
                TmpBID3 = BID1
                TmpBID4 = BID5
                TmpBID5 = BID3
            Case 8
                TmpBID1 = BID4
                TmpBID2 = BID1
                TmpBID3 = BID3
                TmpBID4 = BID2
                TmpBID5 = BID5
            Case 9
                TmpBID1 = BID5
                TmpBID2 = BID1
                TmpBID3 = BID3
                TmpBID4 = BID2
                TmpBID5 = BID4

        End Select
        '-------------------
        Dim FnRegNB As String
        FnRegNB = TmpBID1 & TmpBID2 & TmpBID3 & TmpBID4 & TmpBID5
        Return nD & FnRegNB
    End Function
    ''' <summary>
    ''' Splits the 25-character ID into five 5-character fields, multiplies each by the seed, and
    ''' formats each with its own pattern before returning field N. For example, "12345" times 4 is
    ''' 49380 before formatting. A seed of 0 makes every field's number zero.
    ''' </summary>
    Private Shared Function GetSegment(ByVal ID As String, ByVal ZJ As Integer, ByVal N As Integer) As String
        Dim TmpID0 As String
        Dim TmpID(5) As String
        TmpID0 = ID
        TmpID(0) = Format((Val(Mid(TmpID0, 1, 5)) * ZJ), "00005")
        TmpID(1) = Format((Val(Mid(TmpID0, 6, 5)) * ZJ), "00003")
        TmpID(2) = Format((Val(Mid(TmpID0, 11, 5)) * ZJ), "00009")
        TmpID(3) = Format((Val(Mid(TmpID0, 16, 5)) * ZJ), "00006")
        TmpID(4) = Format((Val(Mid(TmpID0, 21, 5)) * ZJ), "00008")
        GetSegment = TmpID(N)
    End Function
    ''' <summary>
    ''' Builds the reversed string one character at a time from the end; an empty input returns "".
    ''' </summary>
    Private Shared Function ReverseString(ByVal Str As String)
        Dim Tmp As String
        Dim N As Integer
        Tmp = ""
        N = Len(Str)
        While N <> 0

            Tmp = Tmp + Mid(Str, N, 1)
            N = N - 1
        End While
        ReverseString = Tmp
    End Function
    ''' <summary>
    ''' Logs in to feature 1 and picks a random row from 0 to 299. It encrypts that row's column-0
    ''' bytes on the dongle and requires all 16 results to equal column 1 of the same row. Any
    ''' mismatch logs out and returns InternalError, so only a dongle holding the matching key
    ''' passes.
    ''' </summary>
    Private Shared Function CheckDog() As SuperDog.DogStatus
        Dim Dog As SuperDog.Dog
        Dim status As SuperDog.DogStatus
        Dim index As Integer = 0
        Dim R As Integer = 0
        Dim Data As Byte()
        ' 第一步：定位到自己的特征码(特征码为0则为保护鍵的全部功能)新版标准API时需要
        Dim DogFeature As SuperDog.DogFeature = SuperDog.DogFeature.FromFeature(1)
        Dim lc_serial_number As New SuperDog.DogFeature(DogFeature.Feature)
        Dog = New SuperDog.Dog(lc_serial_number)
        ' 第二步：登陆到指定的保护鍵
        status = Dog.Login("YOUR_SUPERDOG_VENDOR_CODE", scope)
        ' 第三步：获取秘钥数据
        R = New System.Random().Next(300)
        Data = New Byte(15) {}
        For index = 0 To 16 - 1 Step 1
            ' The copy matters because Encrypt overwrites Data in place, and the table row must
            ' stay unchanged for later calls.
            Data(index) = encryptArr1.encryptionArray(R, 0)(index)
        Next
        '4、	调用 Encrypt 函按钮， 加密 Data数组数据
        status = Dog.Encrypt(Data)
        If SuperDog.DogStatus.StatusOk <> status Then Return status
        index = 0
        While index < 16 'Compare Data
            If 0 <> (Data(index) Xor encryptArr1.encryptionArray(R, 1)(index)) Then
                Dog.Logout()
                Return SuperDog.DogStatus.InternalError
            End If
            index += 1
        End While
        ' 第四步：登出已登陆的保护鍵
        status = Dog.Logout()
        Return status
    End Function
    ''' <summary>
    ''' Returns the license text for feature id "1" from the dongle's info XML: a fixed phrase for
    ''' perpetual licenses, or a yyyy.MM.dd date. It returns the "USB lock not connected" text when
    ''' login fails, GetInfo fails, or nothing was found.
    ''' </summary>
    Public Shared Function GetDogExpInfo() As String
        Dim str_dog_info As String = ""
        Dim globalKey As SuperDog.DogFeature = SuperDog.DogFeature.Default
        Dim dog As New SuperDog.Dog(globalKey)
        Dim status As SuperDog.DogStatus = dog.Login("YOUR_SUPERDOG_VENDOR_CODE", scope)
        If SuperDog.DogStatus.StatusOk = status Then
            ' The format asks GetInfo for each feature's id attribute and its license element
            ' text, which the loop below reads.
            Dim info_xml_format As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & "<dogformat root=""dog_info"">" & " <feature><attribute name=""id"" /><element name=""license"" /></feature>" & "</dogformat>"
            Dim info_xml_result As String = Nothing
            status = SuperDog.Dog.GetInfo(scope, info_xml_format, "YOUR_SUPERDOG_VENDOR_CODE", info_xml_result)
            Dim xml_doc As New XmlDocument()
            xml_doc.XmlResolver = Nothing
            xml_doc.LoadXml(info_xml_result)
            ' create a reader and attach it to the XmlDocument
            Dim xml_reader As XmlReader = New XmlNodeReader(xml_doc)
            Dim strid As String = ""
            Dim strValue As String = ""
            While xml_reader.Read()
                Select Case xml_reader.NodeType
                    Case XmlNodeType.Element
                        ' strid keeps the id of the most recent feature element, so each text node
                        ' is attributed to the feature that encloses it.
                        If xml_reader.Name = "feature" Then
                            strid = xml_reader.GetAttribute("id")
                        End If
                    Case XmlNodeType.Text
                        If "1" = strid Then
                            strValue = xml_reader.Value
                            If "perpetual" = strValue Then
                                strValue = "永久授权"
                                Exit While
                            ElseIf "expiration" = strValue Then
                            Else
                                Dim d As Date = "1970-01-01"
                                ' The value is treated as seconds since 1970-01-01. Dividing by
                                ' 86400 gives days, so 86400 adds exactly one day.
                                Dim tds As Date = d.AddDays(Val(strValue) / 3600 / 24)
                                strValue = Format(tds, "yyyy.MM.dd")
                            End If
                        End If
                End Select
            End While
            If SuperDog.DogStatus.StatusOk = status Then
                str_dog_info = strValue
            End If
        End If
        ' Dispose runs on both the success and failed-login paths.
        dog.Dispose()
        If "" = str_dog_info Then
            str_dog_info = "未连接USB锁"
        End If
        Return str_dog_info
    End Function
End Class
