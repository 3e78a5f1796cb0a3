' Decides whether a desktop Office installation is present by reading the ClickToRun Configuration
' key under HKLM through the 64-bit registry view. Any of the three values still empty is read
' again from the WOW6432Node path in the 32-bit view. instatllCheck wraps the detail check, logs
' under logger "LC02" and turns any exception into False. The result is True only when
' InstallationPath is non-empty and ProductReleaseIds contains one of the strings in
' MOS365.clsMos.OfficeProductName.
Option Explicit On
Imports System.Runtime.InteropServices
Imports log4net
Imports Microsoft.Win32

''' <summary>
''' Has only Shared members and cannot be instantiated, so callers use the class name.
''' </summary>
Public MustInherit Class clsInstallCheck


    ''' <summary>
    ''' EXCEL, WORDはデスクトップ版が必須
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function instatllCheck() As Boolean
        Dim pBody As Boolean
        Dim mlog As ILog = LogManager.GetLogger("LC02")
        ' Any exception reaching this handler makes the check report False after logging the full
        ' exception text.
        Try
            pBody = OfficeDeskTopDetailCheck()
        Catch ex As Exception
            mlog.Warn("OfficeVer Not Get:" + ex.ToString())
            Return False
        End Try
        Return pBody
    End Function

    ''' <summary>
    ''' デスクトップ版だったらTrue
    ''' </summary>
    ''' <returns></returns>
    Private Shared Function OfficeDeskTopDetailCheck() As Boolean
        Dim mlog As ILog = LogManager.GetLogger("LC02")
        Try
            Dim OK64Installationpath As String = String.Empty
            Dim NG64InstallationpathProduct As String = String.Empty
            Dim ProductReleaseIds As String = String.Empty
            Dim reg As Microsoft.Win32.RegistryKey

            '---------------------------------------------------------
            '64Bit Officeレジストリ：内の「Active Office」バージョンをチェックする
            '---------------------------------------------------------
            reg = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
            ''------------------------------------------------------
            ''Key:Microsoft\Office\ClickToRun\Configuration 
            ''------------------------------------------------------
            reg = reg.OpenSubKey("SOFTWARE\Microsoft\Office\ClickToRun\Configuration")
            ' OpenSubKey returns Nothing when the key is absent, leaving all three strings empty
            ' so that the 32-bit lookup below runs.
            If reg IsNot Nothing Then
                ' The "" default means a missing value yields an empty string instead of Nothing,
                ' so ToString cannot fail here.
                OK64Installationpath = reg.GetValue("InstallationPath", "").ToString()
                NG64InstallationpathProduct = reg.GetValue("ClientVersionToReport", "").ToString()
                ProductReleaseIds = reg.GetValue("ProductReleaseIds", "").ToString()
                reg.Close()
            End If

            '---------------------------------------------------------
            '64Bitになくなった時は32Bitも考慮する
            '---------------------------------------------------------
            Dim reg32 As Microsoft.Win32.RegistryKey
            ' If any one of the three values is empty, the empty ones are read again from the 32-bit
            ' view. A 64-bit value already found is kept. The 64-bit values are used alone when the
            ' 32-bit key itself is missing.
            If String.IsNullOrEmpty(NG64InstallationpathProduct) OrElse String.IsNullOrEmpty(ProductReleaseIds) OrElse String.IsNullOrEmpty(OK64Installationpath) Then
                reg32 = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
                ''------------------------------------------------------
                ''Key:Microsoft\Office\ClickToRun\Configuration 
                ''------------------------------------------------------
                reg32 = reg32.OpenSubKey("SOFTWARE\WOW6432Node\Microsoft\Office\ClickToRun\Configuration")
                If reg32 IsNot Nothing Then
                    If String.IsNullOrEmpty(OK64Installationpath) Then OK64Installationpath = reg32.GetValue("InstallationPath", "").ToString()
                    'ClientVersionToReport
                    If String.IsNullOrEmpty(NG64InstallationpathProduct) Then NG64InstallationpathProduct = reg32.GetValue("ClientVersionToReport", "").ToString()
                    If String.IsNullOrEmpty(ProductReleaseIds) Then ProductReleaseIds = reg32.GetValue("ProductReleaseIds", "").ToString()
                    reg32.Close()

                End If
            End If
            ' The values are logged before the decision, including empty ones, so the log shows
            ' which value caused a False.
            mlog.Info("Office-Path:" & OK64Installationpath)
            mlog.Info("Office-BuiildNo:" & NG64InstallationpathProduct)
            mlog.Info("Office-Product:" & ProductReleaseIds)
            ' Without an installation path the result is False, even when product ids were found.
            If String.IsNullOrEmpty(OK64Installationpath) Then
                Return False
            End If
            ' Contains is a case-sensitive substring test, so an entry also matches inside a
            ' longer id; for example, "ProPlus" would match "O365ProPlusRetail".
            For Each lSKU In MOS365.clsMos.OfficeProductName
                If ProductReleaseIds.Contains(lSKU) Then
                    Return True
                End If
            Next
        Catch ex As Exception
            ' Only a fixed text is logged, not the exception, and control falls through to return
            ' False.
            mlog.Warn("Office-Detail: Not Get")
        End Try
        Return False
    End Function

End Class
