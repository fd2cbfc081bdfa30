' Stand-in: the common part of the two OPOS device controls (an OPOS control object driving a
' real device through its service object). No device can be had here, so this keeps only the
' OPOS rules the library's checks rest on: open, claim, enable, release and close, each
' reporting through ResultCode.
Imports System.Collections.Generic

''' <summary>
''' Open, claim and enable rules shared by the printer and cash drawer stand-ins.
''' </summary>
Public Class OPOSDevice
    Public Const OPOS_SUCCESS As Integer = 0
    Public Const OPOS_E_CLOSED As Integer = 101
    Public Const OPOS_E_NOTCLAIMED As Integer = 103
    Public Const OPOS_E_DISABLED As Integer = 105
    Public Const OPOS_E_NOEXIST As Integer = 109
    Public Const OPOS_E_TIMEOUT As Integer = 112
    Public Const OPOS_E_EXTENDED As Integer = 114

    ' Device class and logical name of every device an open instance has claimed, in this
    ' process.
    Private Shared ReadOnly claimedNames As New HashSet(Of String)
    Protected deviceName As String
    Private isOpen, isClaimed, isEnabled As Boolean

    Public Property ResultCode As Integer

    Public ReadOnly Property Claimed As Boolean
        Get
            Return isClaimed
        End Get
    End Property

    ''' <summary>
    ''' Turns on only while the device is claimed; turning it off always succeeds.
    ''' </summary>
    Public Property DeviceEnabled As Boolean
        Get
            Return isEnabled
        End Get
        Set(ByVal value As Boolean)
            If value And Not isClaimed Then
                ResultCode = OPOS_E_NOTCLAIMED
                Exit Property
            End If
            isEnabled = value
            ResultCode = OPOS_SUCCESS
        End Set
    End Property

    ''' <summary>
    ''' Any logical name but a blank one names a device here.
    ''' </summary>
    Public Sub Open(ByVal name As String)
        If Trim(name) = "" Then
            ResultCode = OPOS_E_NOEXIST
            Exit Sub
        End If
        deviceName = name
        isOpen = True
        ResultCode = OPOS_SUCCESS
    End Sub

    ''' <summary>
    ''' Fails on a closed device, and on a device that another open instance holds.
    ''' </summary>
    Public Sub ClaimDevice(ByVal timeout As Integer)
        If Not isOpen Then
            ResultCode = OPOS_E_CLOSED
            Exit Sub
        End If
        SyncLock claimedNames
            If Not isClaimed And Not claimedNames.Add(ClaimKey()) Then
                ResultCode = OPOS_E_TIMEOUT
                Exit Sub
            End If
        End SyncLock
        isClaimed = True
        ResultCode = OPOS_SUCCESS
    End Sub

    Public Sub Release()
        If Not isClaimed Then
            ResultCode = OPOS_E_NOTCLAIMED
            Exit Sub
        End If
        SyncLock claimedNames
            claimedNames.Remove(ClaimKey())
        End SyncLock
        isClaimed = False
        isEnabled = False
        ResultCode = OPOS_SUCCESS
    End Sub

    Public Sub Close()
        If isClaimed Then Release()
        isOpen = False
        ResultCode = OPOS_SUCCESS
    End Sub

    ''' <summary>
    ''' Output needs an enabled device; otherwise ResultCode becomes OPOS_E_DISABLED.
    ''' </summary>
    Protected Function IsReadyForOutput() As Boolean
        If Not isEnabled Then
            ResultCode = OPOS_E_DISABLED
            Return False
        End If
        ResultCode = OPOS_SUCCESS
        Return True
    End Function

    Private Function ClaimKey() As String
        Return Me.GetType().Name & ":" & deviceName
    End Function
End Class
