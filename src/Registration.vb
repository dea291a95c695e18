Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Keeps trial or registration state in an ini file: CheckExpireDate finds and trims a folder path,
''' then reads or creates the file there, and WriteRegistration later overwrites the same file with
''' a key.
''' </summary>
Public Class Registration
    Const INIFILE As String = "Fetal.ini"
    ''' <summary>
    ''' Trial length in days, counted from the date written on first run.
    ''' </summary>
    Const TrialTime As Short = 14
    Const Title As String = "Fetal Biometry"
    Public Const MasterKey As Long = 132560
    Dim sPath As String
    Public RegStatus As RegisterResult
    Private Declare Function SHGetSpecialFolderPath Lib "coredll.dll" Alias "SHGetSpecialFolderPath" _
          (ByVal hwndOwner As Int32, _
         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszPath As String, ByVal nFolder As Int32, _
          ByVal fCreate As Boolean) As Boolean
    Public Enum RegisterResult
        UnregisteredNotExpired = 1
        UnregisteredExpired = 2
        Registered = 3
    End Enum
    ''' <summary>
    ''' These values equal those of RegisterResult, so CreateOrOpenFile returns one as the other
    ''' through Integer.
    ''' </summary>
    Private Enum FileCodes
        BeforeExpire = 1
        AfterExpire = 2
        Registerd = 3
    End Enum

    <DllImport("Coredll", EntryPoint:="KernelIoControl")> _
    Public Shared Function KernelIoControl(ByVal dwIoControlCode As Integer, _
    ByVal lpInBuf As IntPtr, _
    ByVal nInBufSize As Integer, _
    ByVal buf As Byte(), _
    ByVal nOutBufSize As Integer, _
    ByRef lpBytesReturned As Integer) As Integer
    End Function

    ''' <summary>
    ''' Sums the bytes that start at the offset read at byte 12, with the count read at byte 16, and
    ''' passes that sum to IDfromDeviceID.
    ''' </summary>
    Public Function FindDeviceId() As Integer
        Dim checksum As Integer
        Dim READ_BUF_SIZE As Integer = 256
        Dim bytesReturned As Integer = Nothing
        Dim readBuf As Byte() = New Byte(256) {}
        readBuf(0) = CByte(&H0)
        readBuf(1) = CByte(&H1)
        Dim rc As Integer
        Try
            ' On failure a message is shown, and the buffer is read as it stands.
            rc = KernelIoControl(&H1010054, IntPtr.Zero, 0, readBuf, READ_BUF_SIZE, bytesReturned)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
        Dim dwPresetIDOffset As Integer = BitConverter.ToInt32(readBuf, 4)
        Dim dwStartStr As Integer = BitConverter.ToInt32(readBuf, 12)
        Dim dwEndStr As Integer = BitConverter.ToInt32(readBuf, 16)
        Dim strId As New System.Text.StringBuilder
        strId.Append(String.Format("{0:X8}-{1:X4}-{2:X4}-{3:X4}-", BitConverter.ToInt32(readBuf, dwPresetIDOffset), _
                BitConverter.ToInt16(readBuf, dwPresetIDOffset + 4), _
                BitConverter.ToInt16(readBuf, dwPresetIDOffset + 6), _
                BitConverter.ToInt16(readBuf, dwPresetIDOffset + 8)))
        Dim i As Integer
        For i = dwStartStr To dwStartStr + dwEndStr - 1
            checksum += readBuf(i)
        Next
        Dim ID As Integer
        ID = IDfromDeviceID(checksum)
        Return ID
    End Function

    Public Function CheckExpireDate() As RegisterResult
        ' Check if first time use
        sPath = New String(" "c, 256)
        ' Get the folder path.
        Try
            SHGetSpecialFolderPath(0, sPath, &H14, False)
        Catch ex As Exception
            sPath = ""
        End Try

        FindDeviceId()
        CutFonts()
        Return CreateOrOpenFile
    End Function

    Private Sub CutFonts()
        ' Keeps everything up to and including the last backslash, so \A\B becomes \A\; with no
        ' backslash, i is -1 and the whole string is removed.
        Dim i As Short = sPath.LastIndexOf("\")
        sPath = sPath.Remove(i + 1, sPath.Length - 1 - i)
    End Sub

    Private Function CreateOrOpenFile() As Integer
        ' Opcions al ReadLine
        Dim di_Format As New System.Globalization.CultureInfo("en-US", False)
        Try
            sPath = Path.Combine(sPath, INIFILE)
            Dim b1 As Boolean
            b1 = File.Exists(sPath)
            ' On first run the file gets the trial code and then the current time.
            If Not b1 Then
                Dim myw As StreamWriter = File.CreateText(sPath)
                Dim z As String = DateTime.Now.ToString(di_Format)
                myw.WriteLine(CInt(FileCodes.BeforeExpire))
                myw.WriteLine(z)
                myw.Close()
                Return FileCodes.BeforeExpire
            Else
                Dim myr As StreamReader = File.OpenText(sPath)
                Dim z As String = myr.ReadLine
                ' The first line selects the state; a non-numeric line throws and reaches the
                ' Catch.
                Select Case CInt(z)
                    Case FileCodes.AfterExpire
                        myr.Close()
                        Return FileCodes.AfterExpire
                    Case FileCodes.BeforeExpire
                        z = myr.ReadLine
                        myr.Close()
                        Dim expire As DateTime = FirstTimeDate(z, di_Format)


                        ' Once the trial has ended, the file is rewritten with only the expired
                        ' code, so later runs return expired without reading a date.
                        If expire.AddDays(CDbl(TrialTime)) < DateTime.Now Then
                            Dim myw As StreamWriter = File.CreateText(sPath)
                            z = CStr(FileCodes.AfterExpire)
                            myw.WriteLine(CInt(FileCodes.AfterExpire))
                            myw.Close()
                            Return FileCodes.AfterExpire
                        Else
                            Return FileCodes.BeforeExpire
                        End If
                    Case FileCodes.Registerd
                        z = myr.ReadLine
                        myr.Close()
                        ' The key is accepted if it matches this device's derived key or
                        ' MasterKey.
                        If CLng(z) = CLng(KeyFromID(FindDeviceId)) Or CLng(z) = MasterKey Then
                            Return FileCodes.Registerd
                        Else

                            Return FileCodes.AfterExpire
                        End If

                End Select

            End If
        Catch
            ' After the message, the function returns 0, as it also does for an unknown code,
            ' which matches no RegisterResult value.
            MsgBox("Can`t read configuration file." & vbNewLine & "Please contact software vendor.", _
                              MsgBoxStyle.Exclamation, Title)
        End Try
    End Function

    ''' <summary>
    ''' Shows the registration dialog modally with this instance; the function always returns
    ''' Nothing.
    ''' </summary>
    Public Function Register()
        Dim dlg As New frmRegister(Me)
        dlg.ShowDialog()
        dlg.Dispose()
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses sPath as CreateOrOpenFile left it, so CheckExpireDate must run first; write errors are
    ''' ignored.
    ''' </summary>
    Public Sub WriteRegistration(ByVal key As Long)
        Try
            Dim myw As StreamWriter = File.CreateText(sPath)
            myw.WriteLine(CInt(FileCodes.Registerd))
            myw.WriteLine(key.ToString)
            myw.Close()
        Catch th As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The ^ operator works in Double: ID 2 gives 13·4 + 4 + 56 = 112 before CLng.
    ''' </summary>
    Public Function KeyFromID(ByVal ID As Integer) As Long
        ' KEYGENERATION 
        Return CLng(13 * (ID ^ 2) + 2 * ID + 56)
    End Function

    Private Function IDfromDeviceID(ByVal x As Integer) As Integer

        Return (x * 13 + 13)
    End Function

    Private Function FirstTimeDate(ByVal sDate As String, ByVal Dateformat As System.Globalization.CultureInfo) As DateTime
        Dim z As DateTime = DateTime.Parse(sDate, Dateformat)
        Return z
    End Function
End Class
