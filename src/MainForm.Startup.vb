' Builds the main form and finds the attached hardware at startup. After setting up the serial
' ports, it probes COM1 to COM30 with two queries: "get device.txtÿÿÿ", whose "pTOMY-D2ÿÿÿ" reply
' marks the display, and "iID", whose line reply names a wheel (D1, D3, D4) or a tachometer (T1).
' Each probe opens, writes, waits 100 ms, reads and closes the shared puerto, filling ComTFT,
' ComVolante and ComTacometro. Those names then decide which of puerto, puerto2 and puerto3 stays
' open and is shown as connected.
Imports System.Text
Imports System.Threading
Imports iRSDKSharp
Imports System.IO.Ports

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    Public Sub New()
        sdk = New iRacingSDK()

        InitializeComponent()
        ' The UDP games listen on the ports that ports.ini holds.
        CargarPuertos()
        Me.Show()
        LBLoading.Visible = True
        LBLoading.Text = "Loading..."
        buttonStart.BackColor = SystemColors.Control
        buttonStart.Enabled = False
        LogDebug = False
        LogApp = False
        ' The form stays small while the scan runs and is enlarged to full size at the end.
        Me.Size = New System.Drawing.Size(285, 112)
        puerto.BaudRate = 115200
        puerto3.BaudRate = 115200
        ' Code page 28591 (Latin-1) maps each character below 256 to one byte, so the "ÿ"
        ' characters in the display commands go out as single 0xFF bytes.
        puerto.Encoding = System.Text.Encoding.GetEncoding(28591)
        puerto3.Encoding = System.Text.Encoding.GetEncoding(28591)

        ' The constructor blocks the UI thread during the scan, so the form is repainted here and
        ' on each port to keep the loading text visible.
        Me.Update()

        If checkAuto.Checked Then
            Timer_AutoMode.Enabled = True
            listGames.Enabled = False
        End If

        Dim data As String

        SharedMapAlreadyOpen = False

        ' From here on, any error, such as opening a missing port, resumes at the next statement,
        ' so every step depends on IsOpen checks rather than exceptions.
        On Error Resume Next

        For i As Integer = 1 To 30
            Me.Update()


            puerto.PortName = "COM" & i
            puerto.Open()
            If puerto.IsOpen Then
                LBLoading.Text = "Searching devices on COM" & i & "..."
                data = ""


                ' The port lists are filled only in this first pass, so the later passes add no
                ' duplicate entries.
                cmbsel.Items.Add("COM" & i)
                cmbcomtaco.Items.Add("COM" & i)
                cmbcomdis.Items.Add("COM" & i)


                puerto.Write("get device.txtÿÿÿ")

                ' The device has 100 ms to answer; ReadExisting returns only what has arrived by
                ' then.
                Thread.Sleep(100)
                data = puerto.ReadExisting()

                ' A later matching port overwrites ComTFT, so the highest-numbered match wins.
                If data = "pTOMY-D2ÿÿÿ" Then
                    TextLog.Text = TextLog.Text & "TOMY D2 coneccted to COM" & i & vbCrLf
                    ComTFT = "COM" & i

                End If

                puerto.Close()


            End If
        Next

        For i As Integer = 1 To 30
            Me.Update()

            puerto.PortName = "COM" & i
            puerto.Open()
            If puerto.IsOpen Then
                LBLoading.Text = "Searching devices on COM" & i & "..."
                data = ""

                puerto.Write("get device.txtÿÿÿ")
                Thread.Sleep(100)
                data = puerto.ReadExisting()

                If data = "pTOMY-D2ÿÿÿ" Then
                    TextLog.Text = TextLog.Text & "TOMY D2 coneccted to COM" & i & vbCrLf
                    ComTFT = "COM" & i

                End If

                puerto.Close()
            End If
        Next


        For i As Integer = 1 To 30
            Me.Update()
            puerto.PortName = "COM" & i
            puerto.Open()
            If puerto.IsOpen Then
                LBLoading.Text = "Searching devices on COM" & i & "..."
                data = ""

                puerto.Write("iID")
                Thread.Sleep(100)
                ' If ReadLine fails, the error is skipped and data stays empty, which matches no
                ' device name.
                data = puerto.ReadLine()


                ' ReadLine drops the "\n". The one character left at the end is cut off, so an
                ' 18-character line becomes the 17-character "TALVENOR-T-Racing". The empty check
                ' keeps Substring from being given -1.
                If Not data = "" Then
                    data = data.Substring(0, data.Length - 1)
                End If

                ' A wheel reply sets ComVolante and a T1 reply sets ComTacometro; as with the
                ' display, a later match replaces an earlier one.
                If data = "TALVENOR-D1-Racing" Or data = "TALVENOR-D3-Racing" Or data = "TALVENOR-D4-Racing" Then
                    TextLog.Text = TextLog.Text & "TOMY D1, D3 or D4 coneccted to COM" & i & vbCrLf
                    ComVolante = "COM" & i
                End If

                If data = "TALVENOR-T-Racing" Then
                    TextLog.Text = TextLog.Text & "TOMY T1 coneccted to COM" & i & vbCrLf
                    ComTacometro = "COM" & i
                End If

                puerto.Close()
            End If
        Next

        For i As Integer = 1 To 30
            Me.Update()

            puerto.PortName = "COM" & i
            puerto.Open()
            If puerto.IsOpen Then
                LBLoading.Text = "Searching devices on COM" & i & "..."
                data = ""

                puerto.Write("iID")
                Thread.Sleep(100)
                data = puerto.ReadLine()

                If Not data = "" Then
                    data = data.Substring(0, data.Length - 1)
                End If

                If data = "TALVENOR-D1-Racing" Or data = "TALVENOR-D3-Racing" Or data = "TALVENOR-D4-Racing" Then
                    TextLog.Text = TextLog.Text & "TOMY D1, D3 or D4 coneccted to COM" & i & vbCrLf
                    ComVolante = "COM" & i
                End If

                If data = "TALVENOR-T-Racing" Then
                    TextLog.Text = TextLog.Text & "TOMY T1 coneccted to COM" & i & vbCrLf
                    ComTacometro = "COM" & i
                End If

                puerto.Close()
            End If
        Next

        If Not ComVolante = "" Then
            puerto.PortName = ComVolante
            puerto.Open()
            ' After the scan, the wheel port switches to Encoding.Default, and both buffers are
            ' emptied of any leftover scan replies.
            puerto.Encoding = System.Text.Encoding.Default
            puerto.DiscardOutBuffer()
            puerto.DiscardInBuffer()

            ' A port that failed to open, under On Error Resume Next, is not shown as connected.
            If puerto.IsOpen Then
                StatusWheel.BackColor = Color.Green
                StatusWheel.Text = "Connected"
                cmbsel.Enabled = False
                cmdcon.Text = "Disconnect"
                cmbsel.Text = ComVolante
            End If

        End If

        If Not ComTacometro = "" Then
            puerto2.PortName = ComTacometro
            puerto2.Open()
            puerto2.Encoding = System.Text.Encoding.Default
            puerto2.DiscardOutBuffer()
            puerto2.DiscardInBuffer()

            If puerto2.IsOpen Then
                StatusTaco.BackColor = Color.Green
                StatusTaco.Text = "Connected"
                cmbcomtaco.Enabled = False
                cmdcontaco.Text = "Disconnect"
                cmbcomtaco.Text = ComTacometro
            End If
        End If

        If Not ComTFT = "" Then
            puerto3.PortName = ComTFT
            puerto3.Open()
            ' The command is written before the IsOpen check; if Open failed, the Write error is
            ' skipped under On Error Resume Next.
            puerto3.Write("bkcmd=0ÿÿÿ")
            If puerto3.IsOpen Then
                StatusTFT.BackColor = Color.Green
                StatusTFT.Text = "Connected"
                cmbcomdis.Enabled = False
                cmdcondis.Text = "Disconnect"
                cmbcomdis.Text = ComTFT
            End If
        End If


        ' The message is shown only when none of the three devices answered.
        If ComVolante = "" And ComTacometro = "" And ComTFT = "" Then
            TextLog.Text = TextLog.Text & "Device not found, select it manually."
        End If

        LBLoading.Visible = False

        Me.Size = New System.Drawing.Size(285, 520)

    End Sub

End Class
