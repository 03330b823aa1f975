Imports AcousticSensors

''' <summary>
''' Lists the sensors found by the last search: those in colSensors as available ("yes") and the MACs
''' in colSensorsUnavailable as not available ("NO"). Checking an available sensor shows its window;
''' unchecking hides it.
''' </summary>
Public Class frmSensorListOnLine

    ''' <summary>
    ''' Set while the list is filled, so the check marks set there do not show or hide windows.
    ''' </summary>
    Private Filling As Boolean

    Public Sub New()
        InitializeComponent()
        ' Shown inside the main window, like the sensor windows, once that window is an MDI
        ' container. Otherwise the list stays a window of its own.
        Try
            If frmMain.IsMdiContainer Then Me.MdiParent = frmMain
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmSensorListOnLine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RestoreWindowStates(Me)
        InitSensorOnLineList()
    End Sub

    ''' <summary>
    ''' The main window disposes this form without closing it whenever it rebuilds the list, so the
    ''' position is kept each time it changes rather than at closing.
    ''' </summary>
    Private Sub frmSensorListOnLine_MoveOrResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move, Me.Resize
        If Filling Then Exit Sub
        If Me.Visible AndAlso Me.WindowState = FormWindowState.Normal Then
            My.Settings.frmSensorListOnLineState = WindowStates(Me)
        End If
    End Sub

    Private Sub frmSensorListOnLine_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Keeps the View menu check mark in step when the user closes the list.
        If e.CloseReason.ToString = "UserClosing" Then
            Try
                frmMain.SensorListOnLineToolStripMenuItem.Checked = False
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from colSensors and colSensorsUnavailable. An available sensor is checked
    ''' when its window is visible.
    ''' </summary>
    Friend Sub InitSensorOnLineList()
        Dim Sensor As M3Sensor
        Dim MAC As String
        Dim Item As ListViewItem
        Dim Description As String
        Dim SerialNumber As String

        Filling = True
        Try
            lvSensorListOnLine.Items.Clear()
            For Each Sensor In colSensors
                Try
                    Description = Sensor.Model & "  " & Trim(Sensor.UserDescription)
                Catch ex As Exception
                    Description = ""
                End Try
                Try
                    SerialNumber = Sensor.SerialNumber.ToString
                Catch ex As Exception
                    SerialNumber = ""
                End Try
                Item = New ListViewItem(Description)
                Item.SubItems.Add("yes")
                Item.SubItems.Add(Sensor.MACstring)
                Item.SubItems.Add(SerialNumber)
                Try
                    Item.Checked = Sensor.SensorForm.Visible
                Catch ex As Exception
                End Try
                lvSensorListOnLine.Items.Add(Item)
            Next
            For Each MAC In colSensorsUnavailable
                Item = New ListViewItem("")
                Item.SubItems.Add("NO")
                Item.SubItems.Add(MAC)
                Item.SubItems.Add("")
                lvSensorListOnLine.Items.Add(Item)
            Next
        Finally
            Filling = False
        End Try
    End Sub

    ''' <summary>
    ''' Clears the check mark of the sensor with this MAC (its window was closed, which only hides it).
    ''' </summary>
    Friend Sub UnCheckSensor(ByVal MAC As String)
        Dim Item As ListViewItem
        For Each Item In lvSensorListOnLine.Items
            If Item.SubItems(2).Text = MAC Then
                Item.Checked = False
            End If
        Next
    End Sub

    Private Sub lvSensorListOnLine_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvSensorListOnLine.ItemChecked
        If Filling Then Exit Sub
        DisplayOnlyCheckedSensors()
    End Sub

End Class
