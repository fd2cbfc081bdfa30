' Opens a physical cash drawer through the OPOS control and records in OpenResult whether it
' opened. The caller passes the drawer's logical name to the constructor, calls
' OpenCashDrawerFromThread, then reads OpenResult. The device must be opened, claimed and enabled
' before OpenDrawer, then disabled, released and closed afterwards.
Imports System
Imports System.Windows.Forms

Class OpenCashDrawerThread
    Public Const OPOS_SUCCESS = 0
    Private cashDrawerName As String
    ''' <summary>
    ''' Stays False unless the drawer opens successfully.
    ''' </summary>
    Public OpenResult As Boolean
    Sub New(ByVal drawerName As String)
        cashDrawerName = drawerName
    End Sub

    Public Sub OpenCashDrawerFromThread()
        Dim myCashDrawer As New COCASHLib.OPOSCashDrawerClass
        '-------------------------------------------------------------
        'Initialize Cash Drawer
        '-------------------------------------------------------------
        Try
            myCashDrawer.Open(cashDrawerName)
            If myCashDrawer.ResultCode <> OPOS_SUCCESS Then
                MessageBox.Show("Can not open OPOS Cash Drawer. Please check logical name of cash drawer.", "Failed to Open OPOS cash drawer.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                OpenResult = False
                Exit Sub
            End If
            ' Waits up to 1000 milliseconds for exclusive access, so a drawer another program
            ' holds fails here.
            myCashDrawer.ClaimDevice(1000)
            If myCashDrawer.ResultCode <> OPOS_SUCCESS Then
                myCashDrawer.Close()
                MessageBox.Show("Can not claim this cash drawer. Maybe other program already claim this cash drawer.", "Failed to Claim OPOS cash drawer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                OpenResult = False
                Exit Sub
            End If
            ' OPOS accepts OpenDrawer only on an enabled device.
            myCashDrawer.DeviceEnabled = True
        Catch ex As Exception
            ' Exceptions during setup close the device without a message, unlike the result-code
            ' failures above.
            myCashDrawer.Close()
            OpenResult = False
            Exit Sub
        End Try

        '--------------------------------------------------------------
        'Open Cash Drawer
        '--------------------------------------------------------------
        Try
            myCashDrawer.OpenDrawer()
            ' OPOS reports a failed open in ResultCode, which the cleanup below overwrites.
            Dim openCode As Integer = myCashDrawer.ResultCode

            Try
                ' Cleanup errors are swallowed and do not change the result of the open. Close
                ' sits in Finally so it runs even if Release throws.
                myCashDrawer.DeviceEnabled = False
                myCashDrawer.Release()
            Catch ex As Exception
            Finally
                myCashDrawer.Close()
            End Try

            ' For example, a code of 0 gives True, and any nonzero code gives False even if
            ' cleanup succeeded.
            OpenResult = (openCode = OPOS_SUCCESS)
        Catch ex As Exception
            ' Reached only if OpenDrawer itself throws.
            myCashDrawer.Close()
            MsgBox("ลิ้นชักไม่สามารถเปิดได้")
            OpenResult = False
        End Try
    End Sub


End Class
