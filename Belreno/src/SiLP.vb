Option Compare Text

Imports System.Management
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' SiLP runs the license and trial checks for the Belreno form. It derives a machine serial from a
''' hardware property read through WMI, and it builds and decodes registration keys that embed that
''' serial and an expiry Julian date. It keeps the key, the trial end and a version marker as
''' encrypted values under the current user's registry. It shows its own modal dialogs on one shared
''' form, whose buttons route back into TmrBtn_Click. Because of Option Compare Text, every string =
''' and &lt;&gt; here ignores case.
''' </summary>
Public Class SiLP
#Region "Variables"
    ''' <summary>
    ''' Shared status flag. GetPsDlgVl, GSnDfRK and CrRegK set it, and callers compare it with
    ''' mErrorBadErr right after each call. The value in mErrorBadErr marks success and mMediaCap
    ''' marks a failed registry read, so the test must follow the call before anything else
    ''' overwrites it.
    ''' </summary>
    Public ErrorMess As String = ""
    Public FirstTimeUser As Boolean = False
    ''' <summary>
    ''' One form is reused for every dialog. Because the field is WithEvents, assigning a New Form
    ''' in TmrBtn_Click moves the FormClosing handler to the new instance.
    ''' </summary>
    Private WithEvents mForm As New Form
    ''' <summary>
    ''' Close action of the dialog now shown, set by MyMessageBox and SecodMesser. mForm_FormClosing
    ''' ends the program when it equals mCPMess15, so handlers set it to mErrorUserPressedOK before
    ''' closing a form they replace.
    ''' </summary>
    Private mBTRL As String
    ''' <summary>
    ''' Filled only in ResetRegistryAndRunLastTrialDC and saved back by CheckBelrenoVersion.
    ''' </summary>
    Private mSettingsValue As String

    ''' <summary>
    ''' These read-only strings are taken from d when SiLP is created. They serve as registry value
    ''' names, dialog lines, button captions (which double as button names) and status codes. Their
    ''' roles follow from how they are used below, not from their names.
    ''' </summary>
    Private ReadOnly mErrorOKMess As String = d.bga
    Private ReadOnly mErrorUnableToDecSN As String = d.bgc
    Private ReadOnly mErrorMessIncorrectSN As String = d.bge
    Private ReadOnly mErrorBadErr As String = d.bgg
    Private ReadOnly mErrorBadEncKeyInp As String = d.bgi
    Private ReadOnly mErrorFailedToReadKey As String = d.bgk
    ''' <summary>
    ''' Used as the registry value name under which StoreReadRegKey keeps the registration key and
    ''' from which ReadRegKey reads it.
    ''' </summary>
    Private ReadOnly mErrorFailedToReadLastRunDate As String = d.bgm
    Private ReadOnly mErrorUserPressedCancel As String = d.bgo
    ''' <summary>
    ''' Used as the registry value name that holds the trial end as an encrypted Julian date.
    ''' </summary>
    Private ReadOnly mErrorUserPasted As String = d.bgq
    Private ReadOnly mErrorUserPressedOK As String = d.bgs
    Private ReadOnly mErrorErr1 As String = d.bgu
    Private ReadOnly mErrorQuit As String = d.bgw
    Private ReadOnly mReturnRunProg As String = d.bgy
    Private ReadOnly mReturnContinueTrial As String = d.bha
    Private ReadOnly mCPErrIncorrectSNFormat As String = d.bhc
    Private ReadOnly mCPErrIncorrectSN As String = d.bhe
    Private ReadOnly mCPMess11 As String = d.bhg
    Private ReadOnly mCPMess12 As String = d.bhi
    Private ReadOnly mCPMess13 As String = d.bhk
    Private ReadOnly mCPMess14 As String = d.bhm
    ''' <summary>
    ''' When used as a close action, this value makes mForm_FormClosing end the program.
    ''' </summary>
    Private ReadOnly mCPMess15 As String = d.bho
    Private ReadOnly mCPMess20 As String = d.bhq
    Private ReadOnly mCPMess21 As String = d.bhs
    Private ReadOnly mCPMess22 As String = d.bhu
    Private ReadOnly mCPMess23 As String = d.bhw
    Private ReadOnly mCPMess24 As String = d.bhy
    Private ReadOnly mCPMess25 As String = d.bia
    Private ReadOnly mCPC31 As String = d.bic
    Private ReadOnly mCPC32 As String = d.bie
    Private ReadOnly mCPC33 As String = d.big
    Private ReadOnly mCPC34 As String = d.bii
    Private ReadOnly mCPC40 As String = d.bik
    Private ReadOnly mCPC41 As String = d.bim
    Private ReadOnly mCPC42 As String = d.bip
    ''' <summary>
    ''' Used as the registry value name of the version marker that WritoR0TiTI writes and ChUptT2D
    ''' reads.
    ''' </summary>
    Private ReadOnly mCPReMess10 As String = d.bir
    Private ReadOnly mCPReMess11 As String = d.bit
    Private ReadOnly mCPReMess12 As String = d.biv
    Private ReadOnly mCPReMess13 As String = d.bix
    Private ReadOnly mCPReMess20 As String = d.biz
    Private ReadOnly mCPRePMess20 As String = d.bjb
    Private ReadOnly mCPRePMess21 As String = d.bjd
    Private ReadOnly mErrorBadErr2 As String = d.bjf
    Private ReadOnly mErrorBadErr3 As String = d.bjh
    Private ReadOnly mCPReMess31 As String = d.bjj
    Private ReadOnly mCPRemess32 As String = d.bjl
    Private ReadOnly mCPRemess33 As String = d.bjn
    Private ReadOnly mCPReMess34 As String = d.bjp
    Private ReadOnly mCPRemess35 As String = d.bjr
    Private ReadOnly mCPRemess36 As String = d.bjt
    Private ReadOnly mCPCRegKeyMess As String = d.bjv
    Private ReadOnly mCPCRegKeyMess11 As String = d.bjx
    Private ReadOnly mCPCRegKeyMess12 As String = d.bjz
    Private ReadOnly mCPCRegKeyMess13 As String = d.bkb
    Private ReadOnly mCPCRegKeyMess21 As String = d.bkd
    Private ReadOnly mCPCRegKeyMess221 As String = d.bkf
    Private ReadOnly mCPCRegKeyMess222 As String = d.bkh
    Private ReadOnly mCPCPRTMess11 As String = d.bkj
    Private ReadOnly mCPCPRTMess12 As String = d.bkl
    Private ReadOnly mCPCPRTMess13 As String = d.bkn
    Private ReadOnly mCPCPRTMess14 As String = d.bkp
    Private ReadOnly mCPCPRTMess15 As String = d.bkr
    Private ReadOnly mCPCPRTMess16 As String = d.bkt
    Private ReadOnly mCPCPRTMess17 As String = d.bkv
    Private ReadOnly mCPCPRTMess18 As String = d.bkx
    Private ReadOnly mCPCPRTMess2 As String = d.bkz
    Private ReadOnly mCPCPRTMess20 As String = d.blb
    Private ReadOnly mCPCPRTMess21 As String = d.bld
    Private ReadOnly mOk2 As String = d.blf
    Private ReadOnly mBt1 As String = d.blh
    Private ReadOnly mCaption As String = d.blj
    Private ReadOnly mLine As String = d.bll
    Private ReadOnly mHardwareID As String = d.bln
    Private ReadOnly mMediaCaptM As String = d.blp
    Private ReadOnly mMediaSN As String = d.blr
    Private ReadOnly mWin32DiskDrive As String = d.blt
    Private ReadOnly mSwBelreno As String = d.blv
    Private ReadOnly mDefaultKey As String = d.blx
    Private ReadOnly mMediaCap As String = d.blz
    Private ReadOnly mMessageDevice As String = d.bmb
    Private ReadOnly mMessageValidFor As String = "trial will expire in "
    Private ReadOnly mCopyToClipboard As String = "Copy to clipboard"
    ''' <summary>
    ''' One-shot flag: ShowMessage reads it and clears it, so it affects only the next call.
    ''' </summary>
    Private mIsClipboardButtonVisible As Boolean = False
    ''' <summary>
    ''' Text of the last ShowMessage with its lines joined by CRLF, which the clipboard button
    ''' copies.
    ''' </summary>
    Private mShownMessage As String = ""
    ''' <summary>
    ''' Captions passed to ShowMessage. TmrBtn_Click closes the dialog for any of them, and
    ''' ShowMessage empties the list once the dialog returns.
    ''' </summary>
    Private mShownButtons As String() = {}
#End Region

#Region "RegKeyCheck SiLP 20220428"
    Public Sub CheckBelrenoCopySLN()
    End Sub

    Public Sub CheckBelrenoVersion()
        ' Runs only under an attached debugger; otherwise nothing is saved.
        If Diagnostics.Debugger.IsAttached = False Then Exit Sub

        My.Forms.Belreno.SaveSetting(d.bmd, mSettingsValue)
    End Sub

    ''' <summary>
    ''' This procedure resets registry and stores the trial date shifted by the given number of days
    ''' </summary>
    Private Sub ResetRegistryAndRunLastTrialDC(mF As Integer)
        ' Each later step still runs if an earlier one fails, so a missing key or setting does not
        ' stop the trial date from being written.
        On Error Resume Next
        My.Computer.Registry.CurrentUser.CreateSubKey(mSwBelreno)
        ' Blanks the stored registration key with a plain empty string that WreUu has not
        ' encrypted.
        My.Computer.Registry.SetValue(mDefaultKey, mErrorFailedToReadLastRunDate, "")
        mSettingsValue = PersistentMemory.GetSettingValue(d.bmf)
        My.Forms.Belreno.SaveSetting("Belreno_Latest_SettingsFilePath", "")
        ' Trial end is today's Julian date plus mF, encrypted by WreUu. For example, mF = 10 gives
        ' the same ten days that GetDaysNumBeforeExpire grants on a first run.
        WreUu(mErrorUserPasted, CStr(GetJulianDateNow() + mF))
    End Sub

    ''' <summary>
    ''' This procedure only resets registry
    ''' </summary>
    Private Sub ResetRegistry()
        ' Creates the application subkey before the stored key value is blanked.
        My.Computer.Registry.CurrentUser.CreateSubKey(mSwBelreno)
        My.Computer.Registry.SetValue(mDefaultKey, mErrorFailedToReadLastRunDate, "")
    End Sub

    ''' <summary>
    ''' This procedure resets key with encrypted value.
    ''' </summary>
    Private Sub ResetKeyWithEncryptedVal(mF As Integer)
        ' Builds a fresh key for this machine's serial with expiry mF days from now, so a negative
        ' mF yields a key that is already expired.
        Dim mKey As String = CrRegK(GetRegestry(), GetJulianDateNow() + mF)
        StoreReadRegKey(mKey)
    End Sub

    Private Sub ResetKeyWithEncValAndRem12h()
        ' A key dated five days back is stored, so it still decodes to this machine's serial while
        ' the expiry check treats it as expired.
        ResetKeyWithEncryptedVal(-5)
        ' Writes d.bmh as the version marker that ChUptT2D later reads.
        WreUu(mCPReMess10, d.bmh)
    End Sub

    Private Sub ResetKeyWithEncValAndRem12h2()
        Try
            ResetKeyWithEncryptedVal(-5)
            ' OpenSubKey returns Nothing when the subkey is missing, and DeleteValue throws when
            ' the value is missing. Both end in the empty Catch after the key has already been
            ' stored.
            Dim mKey As RegistryKey = Registry.CurrentUser.OpenSubKey(mSwBelreno, True)
            mKey.DeleteValue(mCPReMess10)
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetRegestry() As String
        Try
            ' The hardware text is reduced to its hash code. Math.Abs throws OverflowException for
            ' Integer.MinValue, and the Catch turns that into mErrorOKMess.
            Dim HWFP As String = ClH25LKey()
            Dim SerNum As String = Math.Abs(HWFP.GetHashCode()).ToString()
            ' Values of six to eight digits get a prefix from d. The tests run in sequence, so a
            ' prefixed value can also meet the next length test; values shorter than six digits
            ' pass unchanged.
            If SerNum.Length = 6 Then SerNum = d.bmj & SerNum
            If SerNum.Length = 7 Then SerNum = d.bml & SerNum
            If SerNum.Length = 8 Then SerNum = d.bmn & SerNum
            ' A 9-digit value such as 123456789 becomes 0123456789, which WeIDx1 turns into
            ' 01234-56789, the shape CrSerN and DCSN index into.
            If SerNum.Length = 9 Then SerNum = "0" & SerNum
            GetRegestry = WeIDx1(SerNum, "-"c, 5).ToString()
        Catch
            GetRegestry = mErrorOKMess
        End Try
    End Function

    ''' <summary>
    ''' This function creates serial number on the basis of hardware ID.
    ''' </summary>
    Private Function CrSerN(mHWFP As String) As String
        Try
            ' Shifts the character codes at indexes 0-4 and 6-10 by fixed amounts and leaves index
            ' 5, the dash, alone. For example, 01234-56789 becomes Ab<No-f@HBj. Input shorter than
            ' 11 characters throws IndexOutOfRangeException and yields mErrorMessIncorrectSN.
            Dim mTempHWFP As Char() = mHWFP.ToCharArray()
            mTempHWFP(0) = Chr(Asc(mTempHWFP(0)) + 17)
            mTempHWFP(1) = Chr(Asc(mTempHWFP(1)) + 49)
            mTempHWFP(2) = Chr(Asc(mTempHWFP(2)) + 10)
            mTempHWFP(3) = Chr(Asc(mTempHWFP(3)) + 27)
            mTempHWFP(4) = Chr(Asc(mTempHWFP(4)) + 59)
            mTempHWFP(6) = Chr(Asc(mTempHWFP(6)) + 49)
            mTempHWFP(7) = Chr(Asc(mTempHWFP(7)) + 10)
            mTempHWFP(8) = Chr(Asc(mTempHWFP(8)) + 17)
            mTempHWFP(9) = Chr(Asc(mTempHWFP(9)) + 10)
            mTempHWFP(10) = Chr(Asc(mTempHWFP(10)) + 49)
            CrSerN = New String(mTempHWFP)
        Catch
            CrSerN = mErrorMessIncorrectSN
        End Try
    End Function

    ''' <summary>
    ''' This function creates hardware ID on the basis of serial number.
    ''' </summary>
    Private Function DCSN(mHWFP As String) As String
        Try
            ' Subtracts exactly the amounts CrSerN adds at the same indexes, so a digit serial
            ' passed through CrSerN comes back unchanged. Input shorter than 11 characters yields
            ' mErrorOKMess.
            Dim mTempHWFP As Char() = mHWFP.ToCharArray()
            mTempHWFP(0) = Chr(Asc(mTempHWFP(0)) - 17)
            mTempHWFP(1) = Chr(Asc(mTempHWFP(1)) - 49)
            mTempHWFP(2) = Chr(Asc(mTempHWFP(2)) - 10)
            mTempHWFP(3) = Chr(Asc(mTempHWFP(3)) - 27)
            mTempHWFP(4) = Chr(Asc(mTempHWFP(4)) - 59)
            mTempHWFP(6) = Chr(Asc(mTempHWFP(6)) - 49)
            mTempHWFP(7) = Chr(Asc(mTempHWFP(7)) - 10)
            mTempHWFP(8) = Chr(Asc(mTempHWFP(8)) - 17)
            mTempHWFP(9) = Chr(Asc(mTempHWFP(9)) - 10)
            mTempHWFP(10) = Chr(Asc(mTempHWFP(10)) - 49)
            DCSN = New String(mTempHWFP)
        Catch
            DCSN = mErrorOKMess
        End Try
    End Function

    ''' <summary>
    ''' This function creates registration key on the basis of hardware ID and a date.
    ''' </summary>
    Public Function CrRegK(mHWFP As String, mLEJD As Double) As String
        Try
            ' Presets the success status; only the Catch replaces it.
            ErrorMess = mErrorBadErr
            ' Rounding makes the date print as an integer such as 2460010 before a random .0 to
            ' .999 suffix is appended, so GSnDfRK's Int removes the suffix again.
            mLEJD = Math.Round(mLEJD, 0)
            Dim sLEJD As String = Encryption.Encrypt(mLEJD.ToString() & "." & BaPT1_(0, 999).ToString())
            ' SerPtsp holds the two five-character halves of the shifted serial, split at the dash
            ' that CrSerN leaves in place.
            Dim SerPtsp As String() = CrSerN(mHWFP).Split("-"c)
            ' A random digit is appended after the encrypted text. When it lands alone as the
            ' fifth character of the last group, GSnDfRK's four-character cut drops it.
            Dim sLEJDR As Integer = BaPT1_(0, 9)
            Dim sSplitted As String() = SplitStringEveryXChars(sLEJD & sLEJDR.ToString(), 5).ToArray()
            ' The layout is g0-g1-S0-g2-g3-S1-g4 with five-character groups, which puts S0 at
            ' characters 13-17 and S1 at 31-35, the slots GSnDfRK reads. Fewer than five groups
            ' throw and return an empty key, and any groups beyond g4 are left out.
            CrRegK = sSplitted(0) & "-" & sSplitted(1) & "-" & SerPtsp(0) & "-" & sSplitted(2) & "-" & sSplitted(3) & "-" & SerPtsp(1) & "-" & sSplitted(4)
        Catch
            ErrorMess = mErrorBadEncKeyInp
            CrRegK = ""
        End Try
    End Function

    ''' <summary>
    ''' This procedure gets hardware ID and date from registration key
    ''' </summary>
    Private Sub GSnDfRK(RK As String, ByRef HWFP As String, ByRef LEJD As Double)
        Try
            DebugLogger.DebugLog(d.bmp, d.bmr)
            Dim rkc(7) As String
            ' Slots follow the dash-separated layout CrRegK writes: five characters each, starting
            ' at 1, 7, 13, 19, 25, 31 and 37.
            rkc(0) = Mid(RK, 1, 5)
            rkc(1) = Mid(RK, 7, 5)
            rkc(2) = Mid(RK, 13, 5)
            rkc(3) = Mid(RK, 19, 5)
            rkc(4) = Mid(RK, 25, 5)
            rkc(5) = Mid(RK, 31, 5)
            rkc(6) = Mid(RK, 37, 5)
            ' Keeps four characters of the last group, dropping a fifth one such as CrRegK's
            ' random digit.
            rkc(6) = Mid(rkc(6), 1, 4)

            ' The encrypted groups are rejoined in order, while slots 2 and 5 carry the shifted
            ' serial.
            Dim tr6s As String = rkc(0) & rkc(1) & rkc(3) & rkc(4) & rkc(6)
            tr6s = Encryption.Decrypt(tr6s)
            ' The decrypted text is a date with a random fraction, e.g. 2460010.517, so Int leaves
            ' 2460010.
            LEJD = Int(CDbl(tr6s))
            Dim serialString As String = rkc(2) & "-" & rkc(5)
            HWFP = DCSN(serialString)
            DebugLogger.DebugLog(d.bmt, d.bmv)
            ' Reached only when every step above succeeded; an exception leaves
            ' mErrorFailedToReadKey instead.
            ErrorMess = mErrorBadErr
        Catch
            DebugLogger.DebugLog(d.bmx, d.bmz)
            ErrorMess = mErrorFailedToReadKey
        End Try
    End Sub

    ''' <summary>
    ''' This procedure stores given registration key encrypted in the registry
    ''' </summary>
    Private Sub StoreReadRegKey(mString As String)
        ' WreUu encrypts the key before writing it, so reading it back has to go through
        ' GetPsDlgVl.
        WreUu(mErrorFailedToReadLastRunDate, mString)
    End Sub

    ''' <summary>
    ''' This function retrieves the decrypted registration key from the registry.
    ''' </summary>
    Private Function ReadRegKey() As String
        ReadRegKey = GetPsDlgVl(mErrorFailedToReadLastRunDate)
    End Function

    ''' <summary>
    ''' This function checks the stored registration key against the hardware ID of this computer.
    ''' Returns 0 if the key is valid, otherwise -1.
    ''' </summary>
    Private Function CheckNumberWithAlgorithm(Optional ByRef LEJD As Double = -1, Optional ByRef rkErr As String = "invalid") As Integer
        ' Four checks run in order, and each returns -1 on failure: the stored key reads, it
        ' decodes, its serial equals this machine's, and its date converts. rkErr receives the
        ' decoded serial and LEJD the expiry even when a later check fails.
        Try
            DebugLogger.DebugLog(d.bnb, d.bnd)
            Dim mRKey As String = ReadRegKey()
            ' GetPsDlgVl leaves mMediaCap here when the registry read or decryption threw.
            If ErrorMess <> mErrorBadErr Then
                DebugLogger.DebugLog("", d.bnf)
                Return -1
            End If
            GSnDfRK(mRKey, rkErr, LEJD)
            If ErrorMess <> mErrorBadErr Then
                DebugLogger.DebugLog("", d.bnh)
                Return -1
            End If
            ' A key made for another machine decodes fine but fails here, with ErrorMess still at
            ' the success value.
            Dim SerNum As String = GetRegestry()
            If SerNum <> rkErr Then
                DebugLogger.DebugLog("", d.bnj)
                Return -1
            End If

            If Not IsDate(JDToDate(LEJD)) Then
                DebugLogger.DebugLog("", d.bnl)
                Return -1
            End If

            DebugLogger.DebugLog(d.bnn, d.bnp)
            Return 0
        Catch
            DebugLogger.DebugLog(d.bnr, d.bnt)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' This procedure returns year, month and day of the license expiry date,
    ''' or zeros if there is no valid license or it has expired.
    ''' </summary>
    Private Sub GetInitialDaysNum(ByRef l As Integer, ByRef m As Integer, ByRef n As Integer)
        ' Outputs start at zero, so every early exit reports no license.
        l = 0
        m = 0
        n = 0
        Dim lejd As Double
        Try
            Dim ErrorMessage2 As String = d.bnv
            Dim GetDateEr As Integer = CheckNumberWithAlgorithm(lejd, ErrorMessage2)
            If GetDateEr = -1 Then Exit Sub
            ' An expiry already past also leaves zeros. Passed to GetDatFoDMY, zeros give Julian
            ' date 1721027.5, far in the past.
            If lejd < GetJulianDateNow() Then Exit Sub
            Dim tempDate As Date = JDToDate(lejd)
            l = tempDate.Year
            m = tempDate.Month
            n = tempDate.Day
        Catch
            l = 0
            m = 0
            n = 0
        End Try
    End Sub


    ''' <summary>
    ''' This function returns serial number.
    ''' </summary>
    Private Function MainSerialNumberCheck() As String
        Dim LEJD As Double
        Try
            Dim HWFP As String = ""
            ' HWFP receives the serial decoded from the stored key. It is returned only when the
            ' key passes every check; otherwise the result is mErrorUserPressedCancel.
            Dim GetDateEr As Integer = CheckNumberWithAlgorithm(LEJD, HWFP)
            If GetDateEr = -1 Then
                Return mErrorUserPressedCancel
            End If
            MainSerialNumberCheck = HWFP
        Catch
            MainSerialNumberCheck = mErrorUserPressedCancel
        End Try
    End Function

    ''' <summary>
    ''' This procedure returns whether a trial is running and the number of trial days left (-1 if the trial has expired).
    ''' On the first run it starts the trial.
    ''' </summary>
    Private Sub GetDaysNumBeforeExpire(ByRef NumMaxDays As Integer, ByRef NumRemoved As Integer)
        Try
            Dim RegKeyStr As String = GetPsDlgVl(mErrorUserPasted)

            ' No stored value is taken as a first run: the trial end is set ten days ahead and
            ' reported as ten days left. NumMaxDays = 1 only signals that trial state was
            ' obtained.
            If RegKeyStr = "" Then
                WreUu(mErrorUserPasted, CStr(GetJulianDateNow() + 10.0))
                NumMaxDays = 1
                NumRemoved = 10
            Else
                Dim EncDoFr As Double = CDbl(RegKeyStr)
                ' A past end date reports -1. Otherwise CInt rounds the gap, halves to even, so
                ' 6.5 days gives 6.
                If EncDoFr - GetJulianDateNow() < 0 Then
                    NumMaxDays = 1
                    NumRemoved = -1
                Else
                    NumMaxDays = 1
                    NumRemoved = CInt(EncDoFr - GetJulianDateNow())
                End If
            End If
        Catch
            ' A failed parse leaves NumMaxDays at 0 so callers skip the trial messages, while
            ' NumRemoved keeps the caller's value.
            NumMaxDays = 0
        End Try
    End Sub

    ''' <summary>
    ''' The second argument is decoded as a registration key; the first is not read. The key is
    ''' stored only when it decodes and its serial equals this machine's, so a key for another
    ''' machine is refused without touching the registry.
    ''' </summary>
    Private Function ChkSerN(ByRef RegKeyStr As String, ByRef HWFP As String) As Boolean
        Dim mLEJD As Double
        Try
            ErrorMess = mErrorBadErr
            Dim tempHWFP As String = ""
            GSnDfRK(HWFP, tempHWFP, mLEJD)
            If ErrorMess <> mErrorBadErr Then Return False

            If tempHWFP <> GetRegestry() Then
                Return False
            End If
            StoreReadRegKey(HWFP)
            ' StoreReadRegKey does not change ErrorMess, so this returns True after a successful
            ' store.
            Return ErrorMess = mErrorBadErr
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This procedure checks the registration on startup and decides whether to run the program,
    ''' show the trial messages or quit the program.
    ''' </summary>
    Public Sub ToCheckRegOnStartup()
        Try
            ' Runs first, showing the registration dialog when the stored key can't be read or
            ' decoded.
            CheckeTAll()

            Dim mCMKCH As String = RetDaysBeforeTrialPrOrQu()
            ' mErrorErr1 and mErrorQuit stop the process at once with End.
            Dim mIQ As Boolean = (mCMKCH = mErrorErr1 OrElse mCMKCH = mErrorQuit)
            If mIQ Then
                End
            End If
            ' Only mErrorBadErr, the result of the license path, skips the trial check. Every
            ' other result falls through to ChekComputaUpT.
            Dim mIRP As Boolean = (mCMKCH = mErrorUserPressedOK)
            If Not mIRP Then
                Dim mICT As Boolean = (mCMKCH = mErrorBadErr)
                If mICT Then
                    Exit Sub
                End If
            End If

            ChekComputaUpT()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This procedure shows the registration message if the stored registration key can't be read.
    ''' </summary>
    Private Sub CheckeTAll()
        DebugLogger.DebugLog(d.bnx, d.bnz)
        ' A first-time user skips the check. Otherwise CheckNumberWithAlgorithm runs only for the
        ' ErrorMess it leaves behind.
        If FirstTimeUser Then
            DebugLogger.DebugLog("", d.bob)
        Else
            Dim ErrorMessage As String
            Dim dtr As Double = -1
            Dim rkErr As String = d.bod
            ErrorMessage = CStr(CheckNumberWithAlgorithm(dtr, rkErr))

            ' The error dialog appears only when reading or decoding the key failed. A key for
            ' another machine, or one with a bad date, leaves the success value and shows nothing
            ' here.
            If ErrorMess = mErrorBadErr Then
                DebugLogger.DebugLog("", d.bof)
            Else
                Dim mCaptionArray As String() = {mReturnRunProg, mReturnContinueTrial, mCPErrIncorrectSNFormat, mCPErrIncorrectSN}
                Dim mButtonArray As String() = {mCPMess11, mCPMess12, mCPMess13}
                Dim mCaptionP As String = mCPMess14
                DebugLogger.DebugLog("", d.boh)
                ' With mCPMess15 as close action, closing this dialog ends the program unless a
                ' button handler replaces mBTRL first.
                MyMessageBox(mCaptionP, mCaptionArray, mButtonArray, MessageBoxIcon.Error, mCPMess15)
                DebugLogger.DebugLog(d.boj, d.bol)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This function checks the license expiry date, opens the corresponding message and returns the decision.
    ''' </summary>
    Private Function RetDaysBeforeTrialPrOrQu() As String
        Dim NumMaxDays As Integer, NumRemoved As Integer, NumGDBTPe As Integer
        Try
            DebugLogger.DebugLog(d.bon, d.bop)
            Dim dtr As Double = -1

            Dim ErrorMessage As String = d.bor
            ' A key that passes every check takes the license path. Any other state returns
            ' mErrorUserPressedOK, so the caller runs the trial check.
            Dim mIDM As Boolean = (CheckNumberWithAlgorithm(dtr, ErrorMessage) = 0)
            If mIDM Then
                DebugLogger.DebugLog(d.bot, d.bov)
                FirstTimeUser = False
                ' The three outputs are year, month and day; all are 0 when the license has
                ' expired.
                GetInitialDaysNum(NumMaxDays, NumRemoved, NumGDBTPe)
                ' mODK1 means the expiry is now or past, and it is always true for an expired
                ' license because the zeros map to Julian date 1721027.5. mODK2 means the expiry
                ' falls within the next 20 days.
                Dim mODK1 As Boolean = (GetDatFoDMY(CShort(NumMaxDays), CShort(NumRemoved), NumGDBTPe, 0, 0, 0) <= GetJulianDateNow())
                Dim mODK2 As Boolean = ((Not mODK1) AndAlso (GetDatFoDMY(CShort(NumMaxDays), CShort(NumRemoved), NumGDBTPe, 0, 0, 0) <= GetJulianDateNow() + 20))

                DebugLogger.DebugLog("", d.box & mODK1.ToString())

                ' ChUptT2D reads the version marker before WritoR0TiTI(True) below overwrites it,
                ' so it sees the marker left by an earlier run.
                If mODK1 AndAlso Not ChUptT2D() Then
                    If ErrorMess = mMediaCap Then DebugLogger.DebugLog(d.boz, d.bpb)
                End If

                If mODK2 Then
                    DebugLogger.DebugLog("", d.bpd)
                    WritoR0TiTI(False)
                    ' Whole days to expiry: for example, 2460010.5 minus now 2460000.5 gives 10,
                    ' shown between mCPMess21 and mCPMess22.
                    Dim mDaysLeft As Integer = CInt(GetDatFoDMY(CShort(NumMaxDays), CShort(NumRemoved), NumGDBTPe, 0, 0, 0) - GetJulianDateNow())
                    Dim MessageArray As String() = {mCPMess21 & mDaysLeft.ToString() & mCPMess22, mCPMess23, mCPMess24, mCPMess25, mCPC31, mCPC32}
                    Dim ButtonArray As String() = {mCPC33, mCPMess11, mCPMess12, mErrorUserPressedOK}
                    Dim CaptionP As String = mCPC34
                    MyMessageBox(CaptionP, MessageArray, ButtonArray, MessageBoxIcon.Warning, mErrorUserPressedOK)
                    Return mErrorBadErr
                End If
                If mODK1 Then
                    DebugLogger.DebugLog("", d.bpf)
                    ' Writes the running product version as the version marker.
                    WritoR0TiTI(True)
                    Dim MessageArray As String() = {mCPC40, mCPC41, mCPMess24, mCPMess25, mCPC31, mCPC32}
                    Dim ButtonArray As String() = {mCPC33, mCPMess11, mCPMess12, mErrorUserPressedOK}
                    Dim CaptionP As String = mCPC34
                    MyMessageBox(CaptionP, MessageArray, ButtonArray, MessageBoxIcon.Warning, mErrorUserPressedOK)
                    Return mErrorBadErr
                End If
                ' An expiry more than 500 days ahead is refused, and the caller ends the program
                ' on mErrorQuit.
                If (GetDatFoDMY(CShort(NumMaxDays), CShort(NumRemoved), NumGDBTPe, 0, 0, 0) - GetJulianDateNow()) > 500 Then
                    DebugLogger.DebugLog("", d.bph)
                    MsgBox(mCPC42, MsgBoxStyle.Critical, mErrorQuit)
                    Return mErrorQuit
                End If
                ' A valid license that is not near expiry resets the marker to mCPReMess11 and
                ' returns mErrorBadErr, which skips the trial check.
                WritoR0TiTI(False)
                DebugLogger.DebugLog(d.bpj, d.bpl)
                Return mErrorBadErr
            End If
            DebugLogger.DebugLog("", d.bpn)
            RetDaysBeforeTrialPrOrQu = mErrorUserPressedOK
        Catch
            DebugLogger.DebugLog(d.bpp, d.bpr)
        End Try
    End Function

    ''' <summary>
    ''' This procedure stores in the registry whether the license has expired.
    ''' </summary>
    Private Sub WritoR0TiTI(mLI As Boolean)
        Try
            My.Forms.Belreno.LE = mLI
            ' True stores the running version, which ChUptT2D later compares against; False stores
            ' mCPReMess11.
            If mLI Then
                WreUu(mCPReMess10, My.Forms.Belreno.BelrenoProductVersion.ToString())
            Else
                WreUu(mCPReMess10, mCPReMess11)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This function returns a message with the number of days left before the license expires.
    ''' </summary>
    Public Function IfTrialExpSoon() As String
        Dim NumMaxDays As Integer, NumRemoved As Integer, NumGDBTPe As Integer
        Try
            Dim mLEJD As Double = -1
            Dim ErrorMessage As String = d.bqr
            If (CheckNumberWithAlgorithm(mLEJD, ErrorMessage) = 0) Then
                GetInitialDaysNum(NumMaxDays, NumRemoved, NumGDBTPe)
                ' Zeros mean the license has expired, so the expired text mCPReMess12 is returned.
                If NumMaxDays = 0 Then Return mCPReMess12
                Dim mDaysMath As Double = GetDatFoDMY(CShort(NumMaxDays), CShort(NumRemoved), NumGDBTPe, 0, 0, 0) - GetJulianDateNow()
                ' For example, an expiry of 2460030.5 minus now 2460000.5 gives 30, followed by
                ' mCPReMess13.
                Return CInt(Math.Abs(mDaysMath)).ToString() & mCPReMess13
            End If
            ' A key that fails any check returns mErrorUnableToDecSN.
            Return mErrorUnableToDecSN
        Catch
        End Try
    End Function

    ''' <summary>
    ''' This function checks if the license allows running this product version
    ''' </summary>
    Private Function ChUptT2D() As Boolean
        Try
            DebugLogger.DebugLog(d.bqt, d.bqv)
            Dim wetfp As String = GetPsDlgVl(mCPReMess10)
            ' An empty marker passes, unless the read itself failed and left mMediaCap in
            ' ErrorMess.
            If String.IsNullOrEmpty(wetfp) Then
                If ErrorMess = mMediaCap Then
                    Return False
                End If
                Return True
            End If
            ' A marker that does not parse as a Double throws and returns False.
            Dim WetFp2v As Double = CDbl(wetfp)
            ' Only a running version greater than the stored one is refused, e.g. 3.2 against 3.1.
            ' Closing that dialog ends the program because of mCPMess15.
            If (My.Forms.Belreno.BelrenoProductVersion > WetFp2v) Then
                DebugLogger.DebugLog("", d.bqx & My.Forms.Belreno.BelrenoProductVersion.ToString())
                DebugLogger.DebugLog("", d.bqz & WetFp2v.ToString())
                Dim MessArr3 As String() = {mCPReMess20, mCPRePMess20, mCPRePMess21, mCPMess25, mCPC31}
                Dim ButtonArr3 As String() = {mCPC33, mCPMess11, mCPMess12}
                Dim Caption3 As String = mErrorBadErr2
                MyMessageBox(Caption3, MessArr3, ButtonArr3, MessageBoxIcon.Error, mCPMess15)
                Return False
            End If
            DebugLogger.DebugLog(d.brb, d.brd)
            Return True
        Catch
            DebugLogger.DebugLog(d.brf, d.brh)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This procedure shows the trial message with the number of days left, or the expiry message.
    ''' </summary>
    Private Sub ChekComputaUpT()
        Dim NumMaxDays As Integer, NumRemoved As Integer
        Try
            DebugLogger.DebugLog(d.brj, d.brl)
            GetDaysNumBeforeExpire(NumMaxDays, NumRemoved)
            ' NumMaxDays is 0 only when the stored trial date could not be parsed, and then
            ' nothing is shown.
            If NumMaxDays > 0 Then
                DebugLogger.DebugLog("", d.brn)
                ' An expired trial (-1) shows an error dialog whose close action ends the program.
                If NumRemoved <= 0 Then
                    DebugLogger.DebugLog("", d.brp)
                    Dim MessArray As String() = {mErrorBadErr3, mCPMess25, mCPC31}
                    Dim ButtonArray As String() = {mCPC33, mCPMess11, mCPMess12, mCPMess13}
                    Dim Caption2 As String = mCPReMess31
                    MyMessageBox(Caption2, MessArray, ButtonArray, MessageBoxIcon.Error, mCPMess15)
                Else
                    Dim MessageArray As String() = {mCPRemess32 & NumRemoved.ToString() & mCPMess22, mCPRemess33, mCPReMess34, mCPMess25, mCPC31, mCPRemess35}
                    Dim ButtonArray As String() = {mCPC33, mCPMess11, mCPMess12, mErrorUserPressedOK}
                    Dim CaptionP As String = mCPRemess36

                    My.Forms.Belreno.TM = True

                    ' Random 300 to 420 seconds in milliseconds, e.g. 360 gives 360000. The timer
                    ' starts before the modal dialog blocks this thread.
                    My.Forms.Belreno.TrialTimer.Interval = BaPT1_(300, 420) * 1000
                    GC.KeepAlive(My.Forms.Belreno.TrialTimer)
                    My.Forms.Belreno.TrialTimer.Start()
                    MyMessageBox(CaptionP, MessageArray, ButtonArray, MessageBoxIcon.Warning, mErrorUserPressedOK)

                End If
            End If
            DebugLogger.DebugLog(d.brr, d.brt)
        Catch
            DebugLogger.DebugLog(d.brv, d.brx)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' This procedure returns the registration key, hardware ID and expiry date of the license or the trial.
    ''' </summary>
    Public Sub RegKeyCheck(ByRef RegKeyStr As String, ByRef HWFP As String, ByRef ExpDate As String)
        Dim ExpYear As Integer, ExpMonth As Integer, ExpDay As Integer
        Dim dtr As Double
        Dim ErrorMessage As String
        Dim NumDays As Integer, NumRemoved As Integer
        Try
            ' ErrorMessage receives the serial decoded from the stored key, and mRegKeyText the
            ' decrypted key itself.
            Dim IDLT As Integer = CheckNumberWithAlgorithm(dtr, ErrorMessage)
            Dim mRegKeyText As String = ReadRegKey()

            If IDLT = 0 Then
                DebugLogger.DebugLog(d.bpt, d.bpv)
                GetInitialDaysNum(ExpYear, ExpMonth, ExpDay)
                ' A key that checks out but has expired reports mCPReMess12 and hides the key
                ' text.
                If ExpYear = 0 Then
                    ExpDate = mCPReMess12
                    If ErrorMessage <> "" Then
                        HWFP = ErrorMessage
                    Else
                        HWFP = mErrorUserPressedCancel
                    End If
                    RegKeyStr = mErrorUserPressedCancel
                    DebugLogger.DebugLog(d.bpx, d.bpz)
                Else
                    ' Expiry is shown as year, month name and day, separated by spaces.
                    ExpDate = ExpYear.ToString() & " " & MonthName(ExpMonth) & " " & ExpDay.ToString()
                    HWFP = ErrorMessage
                    RegKeyStr = mRegKeyText
                    DebugLogger.DebugLog(d.bqb, d.bqd)
                End If
            Else
                DebugLogger.DebugLog(d.bqf, d.bqh)
                ' GetDaysNumBeforeExpire starts a ten-day trial when none is stored, so this query
                ' can begin the trial.
                GetDaysNumBeforeExpire(NumDays, NumRemoved)
                If NumDays > 0 Then
                    If NumRemoved > 0 Then
                        ' Only a running trial with days left gets a text, e.g. 6 days gives
                        ' mMessageValidFor, 6 and mCPMess22. An expired or unreadable trial falls
                        ' to the placeholders below.
                        ExpDate = mMessageValidFor & NumRemoved.ToString() & mCPMess22
                        HWFP = mErrorUserPressedCancel
                        RegKeyStr = mErrorUserPressedCancel
                        Exit Sub
                    End If
                End If
                ExpDate = mErrorUserPressedCancel
                HWFP = mErrorUserPressedCancel
                RegKeyStr = mErrorUserPressedCancel
            End If
            DebugLogger.DebugLog(d.bqj, d.bql)
        Catch
            ExpDate = mCPReMess12
            HWFP = mErrorUserPressedCancel
            RegKeyStr = mErrorUserPressedCancel
            DebugLogger.DebugLog(d.bqn, d.bqp)
        End Try
    End Sub

    Public Sub LiBoXB()
        ' Removes the previous dialog's controls so the next dialog starts on an empty form.
        mForm.Controls.Clear()
    End Sub

    ''' <summary>
    ''' This procedure gives the main form's save block (TM) and update-check block (LE) their
    ''' default values (off); ToCheckRegOnStartup then decides them.
    ''' </summary>
    Public Sub GetDefaultSaveBelrenoUpdaterValues()
        My.Forms.Belreno.TM = False
        My.Forms.Belreno.LE = False
    End Sub

    ''' <summary>
    ''' This function returns the expiry text of the license or the trial, as RegKeyCheck gives it.
    ''' </summary>
    Public Function RegistrationInfoDetermination() As String
        Dim RegKeyStr As String = "", HWFP As String = "", ExpDate As String = ""
        ' Only ExpDate is kept, though the call can also start the trial as a side effect.
        RegKeyCheck(RegKeyStr, HWFP, ExpDate)
        Return ExpDate
    End Function

    ''' <summary>
    ''' This procedure returns the processor ID, the processor identifier and the processor name of this computer.
    ''' </summary>
    Public Sub CpuProcessorID(ByRef ProcessorID As String, ByRef ProcessorIdentifier As String, ByRef ProcessorName As String)
        ' Read from the environment, so it is set even when the WMI query fails.
        ProcessorIdentifier = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER")
        Try
            ' Only the first Win32_Processor result is used. If the query fails or returns
            ' nothing, ProcessorID and ProcessorName keep the caller's values.
            For Each Processor As ManagementBaseObject In New ManagementObjectSearcher("SELECT ProcessorId, Name FROM Win32_Processor").Get()
                ProcessorID = CStr(Processor("ProcessorId"))
                ProcessorName = CStr(Processor("Name"))
                Exit For
            Next
        Catch
            DebugLogger.DebugLog("", "CPID outEx")
        End Try
    End Sub

    ''' <summary>
    ''' The next ShowMessage gets a button that copies its text to the clipboard.
    ''' </summary>
    Public Sub SetIsClipboardButtonVisible()
        mIsClipboardButtonVisible = True
    End Sub

    ''' <summary>
    ''' This procedure shows a message (a first line and more lines) under the given title; each of
    ''' the given buttons closes it.
    ''' </summary>
    Public Sub ShowMessage(Message As String, Lines As String(), Buttons As String(), mIcon As MessageBoxIcon, Title As String)
        ' The first line goes before Lines, and the joined text is kept for the clipboard button.
        Dim Mess As String() = {Message}.Concat(Lines).ToArray()
        mShownMessage = Join(Mess, vbCrLf)
        ' Stored before the clipboard button is added, so that button copies without closing the
        ' dialog.
        mShownButtons = Buttons
        If mIsClipboardButtonVisible Then Buttons = Buttons.Concat({mCopyToClipboard}).ToArray()
        ' Cleared here so the extra button appears on this one dialog only.
        mIsClipboardButtonVisible = False
        ' Clearing is needed because mForm is reused between dialogs.
        LiBoXB()
        ' mErrorUserPressedOK as close action keeps mForm_FormClosing from ending the program.
        MyMessageBox(Title, Mess, Buttons, mIcon, mErrorUserPressedOK)
        ' MyMessageBox returns only after the modal dialog closes, so the list is emptied once it
        ' is gone.
        mShownButtons = {}
    End Sub

    ''' <summary>
    ''' This function returns hardware ID
    ''' </summary>
    Private Function ClH25LKey() As String
        Try
            DebugLogger.DebugLog(d.bsd, d.bsf)

            ' Reads one property from the WMI object at path mCPCPRTMess16; both the path and the
            ' property name come from d.
            Dim device As ManagementObject = New ManagementObject(mCPCPRTMess16)
            Dim DriveModel As String = CStr(device(mCPCPRTMess17))

            Dim ScrLdInMa As String = mCPCPRTMess18
            Dim ScrLdInM1 As String = mCPCPRTMess2

            ' The value read is wrapped between two fixed strings to form a related-object query.
            Dim objTarget As String = ScrLdInMa & DriveModel & ScrLdInM1

            Dim oRC As New RelatedObjectQuery(objTarget)
            Dim oRCs As New ManagementObjectSearcher(oRC)

            Dim DiskID As UInteger = 0
            ' Each related object overwrites DiskID, so the last one wins; with no results it
            ' stays 0.
            For Each oResult As ManagementBaseObject In oRCs.Get()
                DiskID = CUInt(oResult(mCPCPRTMess20))
            Next

            ' DiskID is formatted into mCPCPRTMess21 to form the next WMI query.
            Dim query As New SelectQuery(String.Format(mCPCPRTMess21, DiskID))
            Dim search As New ManagementObjectSearcher(query)
            Dim info As String, typ As String

            For Each info2 As ManagementBaseObject In search.Get()
                info = CStr(info2(mOk2))
                typ = CStr(info2(mBt1))
                ' Matches when the mBt1 property contains any of mCaption, mLine, mHardwareID,
                ' mMediaCaptM or mMediaSN, ignoring case. The first match's mOk2 value, trimmed,
                ' becomes the hardware text.
                If Not (InStr(typ, mCaption, CompareMethod.Text) = 0 AndAlso
                        InStr(typ, mLine, CompareMethod.Text) = 0 AndAlso
                        InStr(typ, mHardwareID, CompareMethod.Text) = 0 AndAlso
                        InStr(typ, mMediaCaptM, CompareMethod.Text) = 0) OrElse
                        InStr(typ, mMediaSN, CompareMethod.Text) <> 0 Then
                    DebugLogger.DebugLog(d.bsh, d.bsj)
                    Return info.Trim()
                End If
            Next

            DebugLogger.DebugLog(d.bsl, d.bsn)
            ' With no match, or after any WMI failure below, the fixed text mWin32DiskDrive is
            ' what GetRegestry hashes.
            Return mWin32DiskDrive

        Catch

            DebugLogger.DebugLog(d.bsp, d.bsr)
            Return mWin32DiskDrive
        End Try
    End Function

#Region "Write and read keys"
    Public Sub WreUu(mRegKey As String, mValue As String)
        Try
            ' The subkey is created first; SetValue then writes the encrypted value under
            ' mDefaultKey.
            My.Computer.Registry.CurrentUser.CreateSubKey(mSwBelreno)
            My.Computer.Registry.SetValue(mDefaultKey, mRegKey, Encryption.Encrypt(mValue))
        Catch ex As Exception
            DebugLogger.DebugLog("", "SISL outEx")
        End Try

    End Sub

#Region "Write and read key"
    Public Function GetPsDlgVl(mRegKey As String) As String
        Try
            ' Success is preset; only the Catch sets mMediaCap and returns an empty string.
            ErrorMess = mErrorBadErr
            ' A missing value name returns the default 0, which reaches Decrypt as the text "0".
            Return Encryption.Decrypt(CStr(My.Computer.Registry.GetValue(mDefaultKey, mRegKey, 0)))
        Catch ex As Exception
            ErrorMess = mMediaCap
            DebugLogger.DebugLog("", "LFSL outEx")
            Return ""
        End Try
    End Function
#End Region

    Private Function WeIDx1(ByVal s As String, ByVal c As Char, ByVal x As Integer) As StringBuilder
        ' Inserts c after every x characters, e.g. 0123456789 with '-' and 5 gives 01234-56789. A
        ' string of x or fewer characters comes back unchanged, and an x of 0 or less throws
        ' ArgumentException.
        If x <= 0 Then Throw New System.ArgumentException(mMessageDevice)
        Dim sb As StringBuilder = New StringBuilder()
        While s.Length > x
            sb.Append(s.Take(x).ToArray())
            sb.Append(c)
            s = s.Remove(0, x)
        End While
        sb.Append(s)
        Return sb
    End Function

    Private Function SplitStringEveryXChars(ByVal s As String, ByVal X As Integer) As IEnumerable(Of String)
        ' Cuts s into Ceiling(length / X) pieces of X characters, the last one shorter: 12
        ' characters with X = 5 give pieces of 5, 5 and 2. An empty string gives no pieces, and
        ' the work happens lazily on enumeration.
        Return Enumerable.Range(0, CInt(Math.Ceiling(s.Length / X))).Select(Function(i) s.Substring(i * X, If(s.Length - i * X >= X, X, Math.Abs(s.Length - i * X))))
    End Function

    ''' <summary>
    ''' This function returns a random integer from mMin to mMax (both included).
    ''' </summary>
    Private Function BaPT1_(mMin As Integer, mMax As Integer) As Integer
        ' Rnd() lies in [0,1), so Int spreads it over mMax - mMin + 1 values. For 300 to 420 that
        ' is 121 values, and Rnd 0.999 gives Int(420.879) = 420.
        Return CInt(Int((mMax - mMin + 1) * Rnd() + mMin))
    End Function

    ''' <summary>
    ''' This function returns the Julian Date of a Gregorian calendar date and time. It is computed
    ''' without a Date, so the zeros GetInitialDaysNum gives without a valid license yield a past date.
    ''' </summary>
    Private Function GetDatFoDMY(mYear As Short, mMonth As Short, mDay As Integer, mHour As Integer, mMinute As Integer, mSecond As Integer) As Double
        Dim y As Integer = mYear
        Dim m As Integer = mMonth
        ' January and February count as months 13 and 14 of the previous year; b is the Gregorian
        ' correction built from the century a.
        If m <= 2 Then
            y -= 1
            m += 12
        End If
        Dim a As Double = Math.Floor(y / 100)
        Dim b As Double = 2 - a + Math.Floor(a / 4)
        ' Example: year 2000, month 1, day 1, time 0 gives y 1999, m 13, a 19, b -13, and 2452653
        ' + 428 + 1 - 13 - 1524.5 = 2451544.5. All zeros give y -1, m 12, b 2 and 1721027.5.
        Return Math.Floor(365.25 * (y + 4716)) + Math.Floor(30.6001 * (m + 1)) + mDay + b - 1524.5 + (mHour + (mMinute + mSecond / 60) / 60) / 24
    End Function

#End Region

#Region "Register form and messages"
    ''' <summary>
    ''' Every dialog button lands here and is matched by its Name, which is its caption, in the
    ''' order below. When captions coincide, the first matching branch wins.
    ''' </summary>
    Private Sub TmrBtn_Click(ByVal sender As Button, ByVal e As System.EventArgs)
        Try
            Dim mName As String = sender.Name
            If mName = mCPMess11 Then
                ' The old close action is passed on to the serial dialog. mBTRL becomes
                ' mErrorUserPressedOK so that closing the current form does not end the program.
                Dim tc As String = mBTRL
                mBTRL = mErrorUserPressedOK
                mForm.Close()
                mForm = New Form()
                Dim m As String() = {mCPCRegKeyMess & GetRegestry(), mCPCRegKeyMess11}
                Dim b As String = mCPCRegKeyMess12
                Dim Butto As String() = {mCPCRegKeyMess13}
                MyMessageBox(b, m, Butto, MessageBoxIcon.Information, tc)
            ElseIf mName = mCPMess12 Then
                Dim tc As String = mBTRL
                mBTRL = mErrorUserPressedOK
                mForm.Close()
                mForm = New Form()
                Dim b As String = mCPCRegKeyMess21
                Dim Butto As String() = {mCPCRegKeyMess221}
                ' The entry dialog's text boxes get these captions as names, and the key-entry
                ' branch reads them back through Rexa0.
                Dim m As String() = {mCPCRegKeyMess222, mCPCPRTMess11}
                SecodMesser(b, m, Butto, tc)
            ElseIf mName = mCPC33 Then
                Process.Start(d.brz)
                mForm.Close()
            ElseIf mName = mCPMess13 Then
                End
            ElseIf mName = mErrorUserPressedOK OrElse mName = mErrorBadErr Then
                mForm.Close()
            ElseIf mName = mCPCRegKeyMess13 Then
                ' Copies the machine serial, not the dialog text.
                My.Computer.Clipboard.SetText(GetRegestry())
                mForm.Close()
            ElseIf mName = mCopyToClipboard Then
                ' The copy button leaves the dialog open.
                My.Computer.Clipboard.SetText(mShownMessage)
            ElseIf mShownButtons.Contains(mName) Then
                mForm.Close()
            ElseIf mName = mCPCRegKeyMess221 Then
                ' Text boxes are found by caption; Rexa0 returns Nothing when no control matches.
                Dim SerialNumText As String = Rexa0(mCPCRegKeyMess222)
                Dim RegKeyText As String = Rexa0(mCPCPRTMess11)
                ' Set before closing so that the entry form's close does not end the program.
                mBTRL = mErrorUserPressedOK
                ' Only RegKeyText is validated. On success, the typed serial text is echoed back.
                ' On refusal, the dialog's close action is mCPMess15, so closing it ends the
                ' program.
                If ChkSerN(SerialNumText, RegKeyText) Then
                    mForm.Close()
                    mForm = New Form()
                    Dim m As String() = {mCPCPRTMess12, mCPCPRTMess13 & SerialNumText}
                    Dim b As String = mCPCPRTMess14
                    Dim Butto As String() = {mErrorBadErr}
                    MyMessageBox(b, m, Butto, MessageBoxIcon.Information, mErrorUserPressedOK)
                Else
                    mForm.Close()
                    mForm = New Form()
                    Dim mMessArray As String() = {mCPCPRTMess15}
                    Dim b As String = mCPCPRTMess14
                    MyMessageBox(b, mMessArray, New String() {mErrorBadErr}, MessageBoxIcon.Error, mCPMess15)
                End If

            End If
        Catch
        End Try
    End Sub

    Private Sub mForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles mForm.FormClosing
        ' Runs on every close, whether by button or by the title bar; only mCPMess15 ends the
        ' process.
        If mBTRL = mCPMess15 Then
            End
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' This function returns the text of the form control with the given name
    ''' </summary>
    Private Function Rexa0(ByVal ObName As String) As String
        ' The comparison ignores case. SecodMesser's labels have no Name set, so only its text
        ' boxes match their captions.
        For Each ctrl As System.Windows.Forms.Control In mForm.Controls
            If ctrl.Name = ObName Then
                Rexa0 = ctrl.Text
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' this procedure creates Main Message Box with different size and icon
    ''' </summary>
    Public Sub MyMessageBox(Caption As String, Mess As String(), Buttons As String(), mIcon As MessageBoxIcon, CloseAction As String)
        Try
            Dim label As Label
            label = New System.Windows.Forms.Label
            ' Lines are joined with d.bsb into one label, which is then sized to its measured
            ' text.
            label.Text = Join(Mess, d.bsb)
            label.Left = ScaleX(50)
            label.Top = ScaleY(10)
            Dim size As System.Drawing.Size
            size = New System.Drawing.Size()
            ' Set size to the size of the text in this Label.
            size = System.Windows.Forms.TextRenderer.MeasureText(label.Text, label.Font)
            ' Resize the Label to fit the text.
            label.Width = size.Width
            label.Height = size.Height

            ' Base width depends on the button count: 550 for four or more, 450 for three, 350 for
            ' fewer. It is widened to the label width plus 80 when that is larger.
            Dim mw As Integer = ScaleX(550)
            If Buttons.Count < 4 Then mw = ScaleX(450)
            If Buttons.Count < 3 Then mw = ScaleX(350)

            mForm.Width = CInt(Maximum(label.Width + ScaleX(80), mw))

            ' Height allows two font heights per line plus 90, with a minimum of 150.
            mForm.Height = CInt(Maximum(label.Font.Height * 2 * Mess.Count() + ScaleY(90), ScaleY(150)))
            mForm.Text = Caption
            mForm.FormBorderStyle = FormBorderStyle.FixedDialog
            mForm.StartPosition = FormStartPosition.CenterScreen
            mForm.MinimizeBox = False
            mForm.MaximizeBox = False

            ' Set before ShowDialog so that mForm_FormClosing sees this dialog's close action.
            mBTRL = CloseAction

            Dim img As PictureBox
            img = New PictureBox()
            img.Left = ScaleX(10)
            img.Top = ScaleY(10)

            Select Case mIcon
                Case MessageBoxIcon.Error
                    img.Image = System.Drawing.SystemIcons.Error.ToBitmap()
                Case MessageBoxIcon.Warning
                    img.Image = System.Drawing.SystemIcons.Warning.ToBitmap()
                Case MessageBoxIcon.Information
                    img.Image = System.Drawing.SystemIcons.Information.ToBitmap()
            End Select

            ' ___________
            ' Buttons
            For i As Short = 0 To Buttons.Count - 1 Step 1
                Dim BTN As Button
                BTN = New Button()

                BTN.Text = Buttons(i)
                ' The caption doubles as the Name that TmrBtn_Click dispatches on.
                BTN.Name = Buttons(i)
                BTN.Width = ScaleX(100)
                ' Button centres sit at (i + 1) / (n + 1) of the form width, e.g. three buttons on
                ' a 450-wide form at 112.5, 225 and 337.5. Each is shifted left by half its width
                ' and placed 70 above the bottom.
                BTN.Location = New System.Drawing.Point((i + 1) * (mForm.Width / (Buttons.Count + 1)) - (BTN.Width / 2), mForm.Height - ScaleY(70))

                ' Adding buttons to the main message
                mForm.Controls.Add(BTN)


                ' Adding handler
                AddHandler BTN.Click, AddressOf TmrBtn_Click
            Next

            ' __________        
            mForm.Controls.Add(label)
            mForm.Controls.Add(img)
            ' Blocks until the dialog closes; button handlers can open the next dialog from inside
            ' this call.
            mForm.ShowDialog()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' this procedure creates secondary message box with a set of labelled text boxes
    ''' </summary>
    Private Sub SecodMesser(Titl0 As String, ByRef MTextb0x0() As String, Butt0ns0() As String, bsjw As String)
        Dim textSize As System.Drawing.Size
        Dim textHeihgt As Integer
        Dim mLongestLabelWidth As Long
        Dim mTextbx As TextBox
        Try
            textSize = New System.Drawing.Size
            mLongestLabelWidth = -1
            ' The first pass adds one label per entry, placing a row every two text heights, and
            ' tracks the widest label.
            For i As Short = 0 To MTextb0x0.Count - 1 Step 1
                ''Adding labels
                Dim mLabel As Label
                mLabel = New System.Windows.Forms.Label()
                mLabel.Text = MTextb0x0(i)
                textSize = System.Windows.Forms.TextRenderer.MeasureText(MTextb0x0(i), mLabel.Font)
                '' text size stay the same for labels and input fields
                mLabel.Width = textSize.Width
                textHeihgt = textSize.Height '' Keep in mind that the labels and the corresponding fields have the same height

                mLongestLabelWidth = CLng(Maximum(mLongestLabelWidth, mLabel.Width))
                mLabel.Location = New System.Drawing.Point(ScaleX(10), ScaleY(-10) + textHeihgt * 2 * (i + 1))
                mForm.Controls.Add(mLabel)

            Next

            ' The second pass puts a 320-wide text box beside each label, aligned after the widest
            ' one and named with that label's caption.
            For i As Short = 0 To MTextb0x0.Count - 1 Step 1
                ''Adding input text fields
                mTextbx = New System.Windows.Forms.TextBox
                mTextbx.Width = ScaleX(320)
                mTextbx.Location = New System.Drawing.Point(CInt(mLongestLabelWidth + ScaleX(10)), ScaleY(-10) + textHeihgt * 2 * (i + 1))
                mTextbx.Name = MTextb0x0(i)
                mForm.Controls.Add(mTextbx)
            Next

            mForm.Width = CInt(Maximum(mLongestLabelWidth + ScaleX(80), ScaleX(420)))
            ' Height uses the last measured text height for every row.
            mForm.Height = CInt(Maximum(textHeihgt * MTextb0x0.Count + ScaleY(90), ScaleY(150)))
            mForm.Text = Titl0
            'Main form
            mForm.FormBorderStyle = FormBorderStyle.FixedDialog
            mForm.StartPosition = FormStartPosition.CenterScreen
            mForm.MinimizeBox = False
            mForm.MaximizeBox = False
            ' Set global variable
            mBTRL = bsjw


            ' __________________________________________________________________________________________ 
            ' Buttons

            For i As Short = 0 To Butt0ns0.Count - 1 Step 1
                Dim BTN As System.Windows.Forms.Button
                BTN = New System.Windows.Forms.Button()

                BTN.Text = Butt0ns0(i)
                BTN.Name = Butt0ns0(i)
                BTN.Width = ScaleX(100)
                ' Buttons are spread evenly across the width as in MyMessageBox, and their
                ' captions again serve as names for TmrBtn_Click.
                BTN.Location = New System.Drawing.Point((i + 1) * (mForm.Width / (Butt0ns0.Count + 1)) - (BTN.Width / 2), mForm.Height - ScaleY(70))

                ' Adding buttons to the main message
                mForm.Controls.Add(BTN)

                ' Adding handler
                AddHandler BTN.Click, AddressOf TmrBtn_Click
            Next


            ' __________________________________________________________________________________________      

            mForm.ShowDialog()
        Catch
        End Try
    End Sub
#End Region


End Class
