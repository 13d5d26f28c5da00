' Wraps a Windows impersonation context around the process's own current identity: Open starts it
' and Close ends it. Impersonated reports whether a context is held, and Close uses it to do
' nothing but log when Open was never called or Close already ran. Close undoes the context,
' closes the stored login token if one is set, then disposes the context. Every step is logged to
' the Media Center log.
Imports System
Imports System.Runtime.InteropServices
Imports System.Security.Principal

Public Class Impersonation

    ''' <summary>
    ''' Nothing while not impersonating, and its presence is exactly what Impersonated tests.
    ''' </summary>
    Dim objImpersonation As WindowsImpersonationContext
    ''' <summary>
    ''' Close releases this only when it is non-zero.
    ''' </summary>
    Dim ptrLoginToken As IntPtr

    Private Const LOGON32_LOGON_INTERACTIVE As Integer = 2
    Private Const LOGON32_LOGON_NETWORK As Integer = 3
    Private Const LOGON32_PROVIDER_WINNT50 As Integer = 3
    Private Const LOGON32_PROVIDER_DEFAULT As Integer = 0
    Private Const LOGON32_LOGON_BATCH As Integer = 4
    Private Const LOGON32_LOGON_SERVICE As Integer = 5

    Declare Function LogonUser Lib "advapi32.dll" ( _
        ByVal lpszUsername As [String], _
        ByVal lpszDomain As [String], _
        ByVal lpszPassword As [String], _
        ByVal dwLogonType As Integer, _
        ByVal dwLogonProvider As Integer, _
        ByRef phToken As IntPtr _
        ) As Boolean

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean
    End Function

    Public Sub New()
        objImpersonation = Nothing
    End Sub

    ''' <summary>
    ''' Impersonates the identity the add-in runs as, until Close.
    ''' </summary>
    Public Sub Open()
        Common.WriteLog("MCML.Impersonation.Open", LogOption.MC_log)
        ' Call Close before calling Open again, because a second Open overwrites the held context
        ' and Close then undoes only the newest one.
        objImpersonation = WindowsIdentity.GetCurrent().Impersonate()
    End Sub

    Public Sub Close()
        Common.WriteLog("MCML.Impersonation.Close", LogOption.MC_log)

        Try
            If (Me.Impersonated) Then
                Common.WriteLog("MCML.Impersonation.Close - Currently impersonated", LogOption.MC_log)
                Common.WriteLog("MCML.Impersonation.Close - Undoing impersonation", LogOption.MC_log)
                ' The prior identity is restored first, before the token handle is closed and the
                ' context disposed.
                objImpersonation.Undo()
                If (ptrLoginToken <> IntPtr.Zero) Then
                    Common.WriteLog("MCML.Impersonation.Close - Closing handle", LogOption.MC_log)
                    CloseHandle(ptrLoginToken)
                Else
                    Common.WriteLog("MCML.Impersonation.Close - Handle is not available", LogOption.MC_log)
                End If
                Common.WriteLog("MCML.Impersonation.Close - Disposing impersonation object", LogOption.MC_log)
                objImpersonation.Dispose()
                ' Clearing the field makes Impersonated false, so a repeated Close only logs.
                objImpersonation = Nothing
            Else
                Common.WriteLog("MCML.Impersonation.Close - Currently not impersonated", LogOption.MC_log)
            End If
        Catch err1 As Exception
            ' Errors are handed to Application.Current.CaughtException instead of reaching the
            ' caller. If Undo throws, the field stays set.
            Application.Current.CaughtException(err1)
        End Try
    End Sub

    Public ReadOnly Property Impersonated() As Boolean
        Get
            Return Not (objImpersonation Is Nothing)
        End Get
    End Property

End Class
