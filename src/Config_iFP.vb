' Finds a supported device among the serial ports, then sets and stores the RGB levels of two rear
' light groups over that link. A timer sends an identification command to each port, records the
' port that answers in ComVolante and in a set of 0/1 model flags, and opens the main port,
' puerto, on that name. Slider handlers send live per-channel levels. Save handlers send one
' side's three levels as a fixed-width preset. Load handlers ask the device for a preset, parse
' the reply into the sliders and resend the levels live. All commands except the probe go through
' puerto, and closing the form zeroes all six channels and releases it.
Option Explicit On
Imports System.Threading

Public Partial Class Config_iFP
  ''' <summary>
  ''' Name of the port whose device answered the scan. It stays empty until a reply matches, and it
  ''' is cleared again if puerto cannot be opened on it. A port with this name is opened by the
  ''' probe but not sent the identification command again.
  ''' </summary>
  Public ComVolante As String
  ''' <summary>
  ''' The scan rewrites the D1, D1P, D3, D4, G1 and iFP flags together on each match, setting the
  ''' matching one to 1 and the rest to 0. After a match, at most one of those six is 1.
  ''' </summary>
  Public D1Conectado As Integer
  Public D1PConectado As Integer
  Public D2_43Conectado As Integer
  Public D3Conectado As Integer
  Public D4Conectado As Integer
  Public G1Conectado As Integer
  Public iFPConectado As Integer
  ''' <summary>
  ''' Follows G1Conectado: it is 1 exactly when the matching reply named G1.
  ''' </summary>
  Public LEDSRGBConectados As Integer

  ''' <summary>
  ''' Three-digit, zero-padded text forms of the slider levels. Each Save handler rebuilds them
  ''' before sending, and they keep the values from the last side saved.
  ''' </summary>
  Public RGB_R As String
  Public RGB_G As String
  Public RGB_B As String
  ''' <summary>
  ''' Raw text of the last Load reply. It is also echoed to the log and stays set after the handler
  ''' returns.
  ''' </summary>
  Public CadenaEntrada As String

  Public Sub New()
    ' The Me.InitializeComponent call is required for Windows Forms designer support.
    Me.InitializeComponent()
    ' Starts the periodic port scan as soon as the form is built, so Timer_SearchCOMTick runs on
    ' every tick from then on.
    Me.timer_SearchCOM.Enabled = True
  End Sub

  ''' <summary>
  ''' Live change of one channel: "CRR" is right rear, and the last letter is the channel. The
  ''' value goes unpadded, 0 to 100, for example CRRR42. The text box shows the value through
  ''' implicit Integer to String conversion. Nothing is sent while the port is not open.
  ''' </summary>
  Public Sub TrackBar1Scroll(sender As Object, e As EventArgs)
    If Me.puerto.IsOpen Then Me.puerto.WriteLine("CRRR" & Me.trackBar1.Value)
    Me.ValRightRear_R.Text = Me.trackBar1.Value
  End Sub

  ''' <summary>
  ''' Same as TrackBar1Scroll for the right rear green channel, sent as CRRG plus the value.
  ''' </summary>
  Public Sub TrackBar2Scroll(sender As Object, e As EventArgs)
    If Me.puerto.IsOpen Then Me.puerto.WriteLine("CRRG" & Me.trackBar2.Value)
    Me.ValRightRear_G.Text = Me.trackBar2.Value
  End Sub

  ''' <summary>
  ''' Right rear blue channel, sent as CRRB plus the value.
  ''' </summary>
  Public Sub TrackBar3Scroll(sender As Object, e As EventArgs)
    If Me.puerto.IsOpen Then Me.puerto.WriteLine("CRRB" & Me.trackBar3.Value)
    Me.ValRightRear_B.Text = Me.trackBar3.Value
  End Sub

  ''' <summary>
  ''' Left rear channels use the CLR prefix. Slider 4 is red (CLRR), slider 5 is green (CLRG) and
  ''' slider 6 is blue (CLRB), all sent unpadded like the right rear ones.
  ''' </summary>
  Public Sub TrackBar4Scroll(sender As Object, e As EventArgs)
    If Me.puerto.IsOpen Then Me.puerto.WriteLine("CLRR" & Me.trackBar4.Value)
    Me.ValLeftRear_R.Text = Me.trackBar4.Value
  End Sub

  Public Sub TrackBar5Scroll(sender As Object, e As EventArgs)
    ' Left rear green, sent as CLRG plus the value, for example CLRG15.
    If Me.puerto.IsOpen Then Me.puerto.WriteLine("CLRG" & Me.trackBar5.Value)
    Me.ValLeftRear_G.Text = Me.trackBar5.Value
  End Sub

  Public Sub TrackBar6Scroll(sender As Object, e As EventArgs)
    ' Left rear blue, sent as CLRB plus the value.
    If Me.puerto.IsOpen Then Me.puerto.WriteLine("CLRB" & Me.trackBar6.Value)
    Me.ValLeftRear_B.Text = Me.trackBar6.Value
  End Sub

  ''' <summary>
  ''' Probes each serial port with a separate port object, puertobuscar, so the link already held by
  ''' puerto is not disturbed. It then makes sure puerto is open on the recognised name. Each probe
  ''' sleeps 60 ms on the calling thread, so one tick takes about 60 ms for every port that is
  ''' queried.
  ''' </summary>
  Public Sub Timer_SearchCOMTick(sender As Object, e As EventArgs)
    Dim respuesta As String
    ' The port list is read fresh on each tick, so ports that appear or disappear between ticks
    ' are picked up.
    For Each puertoname As String In My.Computer.Ports.SerialPortNames
      Try
        ' A name is only probed while the probe port is closed. Both the normal path and the catch
        ' close it again, so each name gets its turn.
        If Me.puertobuscar.IsOpen = False Then
          Me.puertobuscar.PortName = puertoname
          ' If Open throws, for example because the port is busy, the catch closes the probe port
          ' and the loop moves on to the next name.
          Me.puertobuscar.Open()
          ' The port already recorded as the device is opened and closed again but not queried.
          If puertoname <> Me.ComVolante Then
            ' Stale bytes in both directions are dropped so that the text read below answers this
            ' iID query only.
            Me.puertobuscar.DiscardInBuffer()
            Me.puertobuscar.DiscardOutBuffer()
            Me.puertobuscar.WriteLine("iID")
            ' Fixed wait for the reply. ReadExisting returns only what has arrived by then, so a
            ' slower answer reads as partial or empty and does not match on this tick.
            Thread.Sleep(60)
            respuesta = Me.puertobuscar.ReadExisting()
            ' Removes the last two characters of the reply. For example, BELBEDOR-G1 followed by
            ' two terminator characters is 13 long, and Substring(0, 11) leaves BELBEDOR-G1.
            ' Replies of two characters or fewer are kept whole and cannot match.
            If respuesta <> "" And respuesta.Length > 2 Then respuesta = respuesta.Substring(0, respuesta.Length - 2)
            ' Only these six identifiers are accepted. Any other reply leaves ComVolante and every
            ' flag as they were. If two ports match in one tick, the later one in the list wins,
            ' because each match overwrites the name and all the flags.
            If respuesta = "BELBEDOR-D1" Or respuesta = "BELBEDOR-D1P" Or respuesta = "BELBEDOR-D3" Or respuesta = "BELBEDOR-D4" Or respuesta = "BELBEDOR-G1" Or respuesta = "BELBEDOR-iFP" Then
              Me.ComVolante = puertoname
              If respuesta = "BELBEDOR-D1" Then
                Me.D1Conectado = 1
              Else
                Me.D1Conectado = 0
              End If
              If respuesta = "BELBEDOR-D1P" Then
                Me.D1PConectado = 1
              Else
                Me.D1PConectado = 0
              End If
              If respuesta = "BELBEDOR-D3" Then
                Me.D3Conectado = 1
              Else
                Me.D3Conectado = 0
              End If
              If respuesta = "BELBEDOR-D4" Then
                Me.D4Conectado = 1
              Else
                Me.D4Conectado = 0
              End If
              If respuesta = "BELBEDOR-iFP" Then
                Me.iFPConectado = 1
              Else
                Me.iFPConectado = 0
              End If
              ' G1 is the only model that also sets LEDSRGBConectados.
              If respuesta = "BELBEDOR-G1" Then
                Me.G1Conectado = 1
                Me.LEDSRGBConectados = 1
              Else
                Me.G1Conectado = 0
                Me.LEDSRGBConectados = 0
              End If
            End If
          End If
          ' The probe port is closed after each name so that the next iteration can reopen it on a
          ' different port.
          Me.puertobuscar.Close()
        End If
      Catch ex As Exception
        Me.puertobuscar.Close()
      End Try
    Next
    ' When a device is known and puerto is closed, puerto is opened on that name. An already open
    ' puerto is left as it is, even if ComVolante changed on this tick.
    If Me.ComVolante <> "" Then
      Try
        If Me.puerto.IsOpen = False Then
          Me.puerto.PortName = Me.ComVolante
          Me.puerto.Open()
        End If
      Catch ex2 As Exception
        ' Clearing the name makes the next tick treat the device as not found and search again.
        Me.ComVolante = ""
        Me.puerto.Close()
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Shows the restart notice first and waits for it to be dismissed. It then turns the lights off
  ''' and closes the port, and finally closes the main form.
  ''' </summary>
  Private Sub Config_iFP_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    MessageBox.Show("You need to restart EvvaNix.")
    ' Sets all six rear channels to 0, and lets them go out, before the port is released, so the
    ' LEDs do not stay lit at the last slider levels.
    If Me.puerto.IsOpen = True Then
      Me.puerto.WriteLine("CRRR0")
      Me.puerto.WriteLine("CRRG0")
      Me.puerto.WriteLine("CRRB0")
      Me.puerto.WriteLine("CLRR0")
      Me.puerto.WriteLine("CLRG0")
      Me.puerto.WriteLine("CLRB0")
      ' Pushes the six zero commands out of the stream before the port is closed.
      Me.puerto.BaseStream.Flush()
      Me.puerto.DiscardInBuffer()
      Me.puerto.Close()
    End If
    ' Closing this form also closes the main form, which is why the notice above asks the user to
    ' restart.
    MainForm.Close()
  End Sub

  ''' <summary>
  ''' Stores the right rear sliders 1 to 3 as one fixed-width command: a five-letter prefix followed
  ''' by three digits each for R, G and B. For example, sliders at 100, 42 and 5 give
  ''' SAMRR100042005, which is written to the log and sent to the device. The message box reports
  ''' that slot as yellow. Any exception ends the handler silently through the empty Catch.
  ''' </summary>
  Public Sub SaveAmaRightRearClick(sender As Object, e As EventArgs)
    Try
      ' Padding rule: one digit gets two zeros, two digits get one zero, and three digits stay as
      ' they are, so 7 becomes 007 and 42 becomes 042. A value of any other length leaves the
      ' field as it was after the previous save.
      If Me.trackBar1.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar1.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar2.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar3.Value.ToString
      ' The log receives exactly the text that is sent next.
      Me.LogCFGiFP.AppendText("SAMRR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SAMRR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Right rear yellow saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps as SaveAmaRightRearClick with prefix SAZRR, reported as blue.
  ''' </summary>
  Public Sub SaveAzulRightRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar1.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar1.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar2.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar3.Value.ToString
      Me.LogCFGiFP.AppendText("SAZRR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SAZRR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Right rear blue saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps with prefix SRORR, reported as red.
  ''' </summary>
  Public Sub SaveRojoRightRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar1.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar1.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar2.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar3.Value.ToString
      Me.LogCFGiFP.AppendText("SRORR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SRORR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Right rear red saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps with prefix SVERR, reported as green.
  ''' </summary>
  Public Sub SaveVerdeRightRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar1.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar1.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar2.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar3.Value.ToString
      Me.LogCFGiFP.AppendText("SVERR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SVERR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Right rear green saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps with prefix SBLRR, reported as white.
  ''' </summary>
  Public Sub SaveBlanRightRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar1.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar1.Value.ToString
      If Me.trackBar1.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar1.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar2.Value.ToString
      If Me.trackBar2.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar2.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar3.Value.ToString
      If Me.trackBar3.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar3.Value.ToString
      Me.LogCFGiFP.AppendText("SBLRR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SBLRR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Right rear white saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' The left rear save handlers read sliders 4, 5 and 6 instead, and their prefixes end in LR
  ''' instead of RR. Here the prefix is SAMLR, reported as yellow. For example, 0, 0 and 255 would
  ''' give SAMLR000000255 if the slider allows 255.
  ''' </summary>
  Public Sub SaveAmaLeftRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar4.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar4.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar5.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar6.Value.ToString
      Me.LogCFGiFP.AppendText("SAMLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SAMLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Left rear yellow saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with prefix SAZLR, reported as blue.
  ''' </summary>
  Public Sub SaveAzulLeftRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar4.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar4.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar5.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar6.Value.ToString
      Me.LogCFGiFP.AppendText("SAZLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SAZLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Left rear blue saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with prefix SROLR, reported as red.
  ''' </summary>
  Public Sub SaveRojoLeftRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar4.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar4.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar5.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar6.Value.ToString
      Me.LogCFGiFP.AppendText("SROLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SROLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Left rear red saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with prefix SVELR, reported as green.
  ''' </summary>
  Public Sub SaveVerdeLeftRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar4.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar4.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar5.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar6.Value.ToString
      Me.LogCFGiFP.AppendText("SVELR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SVELR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Left rear green saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with prefix SBLLR, reported as white.
  ''' </summary>
  Public Sub SaveBlanLeftRearClick(sender As Object, e As EventArgs)
    Try
      If Me.trackBar4.Value.ToString.Length = 1 Then Me.RGB_R = "00" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 2 Then Me.RGB_R = "0" + Me.trackBar4.Value.ToString
      If Me.trackBar4.Value.ToString.Length = 3 Then Me.RGB_R = Me.trackBar4.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 1 Then Me.RGB_G = "00" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 2 Then Me.RGB_G = "0" + Me.trackBar5.Value.ToString
      If Me.trackBar5.Value.ToString.Length = 3 Then Me.RGB_G = Me.trackBar5.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 1 Then Me.RGB_B = "00" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 2 Then Me.RGB_B = "0" + Me.trackBar6.Value.ToString
      If Me.trackBar6.Value.ToString.Length = 3 Then Me.RGB_B = Me.trackBar6.Value.ToString
      Me.LogCFGiFP.AppendText("SBLLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B + vbCrLf)
      Me.puerto.WriteLine("SBLLR" + Me.RGB_R + Me.RGB_G + Me.RGB_B)
      MessageBox.Show("Left rear white saved.")
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Requests the right rear preset with LAMRR and loads the reply into sliders 1 to 3 and their
  ''' text boxes. It then sends the three values live, so the lights show the loaded preset right
  ''' away.
  ''' </summary>
  Public Sub LoadAmaRightRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LAMRR")
      ' Fixed 60 ms wait, after which whatever has arrived is taken as the whole reply.
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      ' The reply is split at its first G and its first B, and its first character is skipped. For
      ' R42G7B100, IndexOf(G) is 3, so red is Substring(1, 2), which is 42. IndexOf(B) is 5, so
      ' green is Substring(4, 1), which is 7. Blue is Substring(6, 9 - 5 - 1 = 3), which is 100.
      Me.trackBar1.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_R.Text = Me.trackBar1.Value
      ' If a marker is missing, a part is not numeric, or a value falls outside the slider's
      ' range, an exception ends the handler. Sliders that were already set keep their new values.
      Me.trackBar2.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_G.Text = Me.trackBar2.Value
      Me.trackBar3.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValRightRear_B.Text = Me.trackBar3.Value
      ' Setting Value from code does not raise the Scroll event, so the live commands are sent
      ' here directly, in the same unpadded form the Scroll handlers use.
      Me.puerto.WriteLine("CRRR" & Me.trackBar1.Value)
      Me.puerto.WriteLine("CRRG" & Me.trackBar2.Value)
      Me.puerto.WriteLine("CRRB" & Me.trackBar3.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps as LoadAmaRightRearClick with request LAZRR.
  ''' </summary>
  Public Sub LoadAzulRightRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LAZRR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar1.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_R.Text = Me.trackBar1.Value
      Me.trackBar2.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_G.Text = Me.trackBar2.Value
      Me.trackBar3.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValRightRear_B.Text = Me.trackBar3.Value
      Me.puerto.WriteLine("CRRR" & Me.trackBar1.Value)
      Me.puerto.WriteLine("CRRG" & Me.trackBar2.Value)
      Me.puerto.WriteLine("CRRB" & Me.trackBar3.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps with request LRORR.
  ''' </summary>
  Public Sub LoadRojoRightRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LRORR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar1.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_R.Text = Me.trackBar1.Value
      Me.trackBar2.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_G.Text = Me.trackBar2.Value
      Me.trackBar3.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValRightRear_B.Text = Me.trackBar3.Value
      Me.puerto.WriteLine("CRRR" & Me.trackBar1.Value)
      Me.puerto.WriteLine("CRRG" & Me.trackBar2.Value)
      Me.puerto.WriteLine("CRRB" & Me.trackBar3.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps with request LVERR.
  ''' </summary>
  Public Sub LoadVerdeRightRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LVERR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar1.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_R.Text = Me.trackBar1.Value
      Me.trackBar2.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_G.Text = Me.trackBar2.Value
      Me.trackBar3.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValRightRear_B.Text = Me.trackBar3.Value
      Me.puerto.WriteLine("CRRR" & Me.trackBar1.Value)
      Me.puerto.WriteLine("CRRG" & Me.trackBar2.Value)
      Me.puerto.WriteLine("CRRB" & Me.trackBar3.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same steps with request LBLRR.
  ''' </summary>
  Public Sub LoadBlanRightRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LBLRR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar1.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_R.Text = Me.trackBar1.Value
      Me.trackBar2.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValRightRear_G.Text = Me.trackBar2.Value
      Me.trackBar3.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValRightRear_B.Text = Me.trackBar3.Value
      Me.puerto.WriteLine("CRRR" & Me.trackBar1.Value)
      Me.puerto.WriteLine("CRRG" & Me.trackBar2.Value)
      Me.puerto.WriteLine("CRRB" & Me.trackBar3.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' The left rear load handlers parse the same R, G, B reply shape into sliders 4, 5 and 6. They
  ''' resend the values with the CLR prefix, starting here with request LAMLR.
  ''' </summary>
  Public Sub LoadAmaLeftRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LAMLR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      ' The same split at the first G and first B fills the left rear sliders. For example,
      ' R0G0B50 sets sliders 4, 5 and 6 to 0, 0 and 50.
      Me.trackBar4.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_R.Text = Me.trackBar4.Value
      Me.trackBar5.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_G.Text = Me.trackBar5.Value
      Me.trackBar6.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValLeftRear_B.Text = Me.trackBar6.Value
      Me.puerto.WriteLine("CLRR" & Me.trackBar4.Value)
      Me.puerto.WriteLine("CLRG" & Me.trackBar5.Value)
      Me.puerto.WriteLine("CLRB" & Me.trackBar6.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with request LAZLR.
  ''' </summary>
  Public Sub LoadAzulLeftRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LAZLR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar4.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_R.Text = Me.trackBar4.Value
      Me.trackBar5.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_G.Text = Me.trackBar5.Value
      Me.trackBar6.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValLeftRear_B.Text = Me.trackBar6.Value
      Me.puerto.WriteLine("CLRR" & Me.trackBar4.Value)
      Me.puerto.WriteLine("CLRG" & Me.trackBar5.Value)
      Me.puerto.WriteLine("CLRB" & Me.trackBar6.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with request LROLR.
  ''' </summary>
  Public Sub LoadRojoLeftRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LROLR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar4.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_R.Text = Me.trackBar4.Value
      Me.trackBar5.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_G.Text = Me.trackBar5.Value
      Me.trackBar6.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValLeftRear_B.Text = Me.trackBar6.Value
      Me.puerto.WriteLine("CLRR" & Me.trackBar4.Value)
      Me.puerto.WriteLine("CLRG" & Me.trackBar5.Value)
      Me.puerto.WriteLine("CLRB" & Me.trackBar6.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with request LVELR.
  ''' </summary>
  Public Sub LoadVerdeLeftRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LVELR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar4.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_R.Text = Me.trackBar4.Value
      Me.trackBar5.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_G.Text = Me.trackBar5.Value
      Me.trackBar6.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValLeftRear_B.Text = Me.trackBar6.Value
      Me.puerto.WriteLine("CLRR" & Me.trackBar4.Value)
      Me.puerto.WriteLine("CLRG" & Me.trackBar5.Value)
      Me.puerto.WriteLine("CLRB" & Me.trackBar6.Value)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Left rear with request LBLLR, the last of the ten load slots.
  ''' </summary>
  Public Sub LoadBlancoLeftRearClick(sender As Object, e As EventArgs)
    Try
      Me.puerto.WriteLine("LBLLR")
      Thread.Sleep(60)
      Me.CadenaEntrada = Me.puerto.ReadExisting()
      Me.LogCFGiFP.AppendText("Reading: " + Me.CadenaEntrada + vbCrLf)
      Me.trackBar4.Value = CInt(Me.CadenaEntrada.Substring(1, Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_R.Text = Me.trackBar4.Value
      Me.trackBar5.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("G") + 1, Me.CadenaEntrada.IndexOf("B") - Me.CadenaEntrada.IndexOf("G") - 1))
      Me.ValLeftRear_G.Text = Me.trackBar5.Value
      Me.trackBar6.Value = CInt(Me.CadenaEntrada.Substring(Me.CadenaEntrada.IndexOf("B") + 1, Me.CadenaEntrada.Length - Me.CadenaEntrada.IndexOf("B") - 1))
      Me.ValLeftRear_B.Text = Me.trackBar6.Value
      ' Sends the loaded left rear levels live, for example CLRR0, CLRG0 and CLRB50 for the reply
      ' above.
      Me.puerto.WriteLine("CLRR" & Me.trackBar4.Value)
      Me.puerto.WriteLine("CLRG" & Me.trackBar5.Value)
      Me.puerto.WriteLine("CLRB" & Me.trackBar6.Value)
    Catch ex As Exception
    End Try
  End Sub
End Class
