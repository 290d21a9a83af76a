' Polls a serial device for a pair of values and plots them as a cross-marked square inside a
' rectangle drawn over Panel1's bounds. Button1 opens the port chosen in ComboBox1 and starts
' Timer1. Each tick sends "RD 02", parses two hex fields from the reply into X and Y, shows them
' in TextBox1 and repaints. RStart is 1 while polling, which draws red and locks port selection.
' Button2, or any read or parse error, closes the port and sets RStart back to 0.
Imports System.IO.Ports

Public Class Form1

    Dim CurrentPort As String
    Dim Rdata As String, TmpS As String
    Dim X As Integer, Y As Integer
    Dim PX As Integer, PY As Integer
    Dim OX As Integer, OY As Integer, SX As Integer, SY As Integer
    Dim RStart As Integer
    Dim PenColor As Pen


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CurrentPort = ""
        ComboBox1.Text = "COM1"

        For i = 1 To 20
            Rdata = i.ToString
            ComboBox1.Items.Add("COM" & Rdata)
        Next i

        RStart = 0
        X = 0
        Y = 0
        OX = Panel1.Location.X
        OY = Panel1.Location.Y
        SX = Panel1.Size.Width
        SY = Panel1.Size.Height

    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        If RStart = 1 Then
            PenColor = System.Drawing.Pens.Red
        Else
            PenColor = System.Drawing.Pens.Black
        End If

        ' X and Y act as percentages of the panel size, and Y is flipped so that 0 is the bottom
        ' edge; with SX = 200 and X = 50, PX = OX + 100. Hex values above 100 (up to FF = 255)
        ' fall outside the rectangle.
        PX = X * SX / 100 + OX
        PY = SY - Y * SY / 100 + OY
        e.Graphics.DrawRectangle(PenColor, OX, OY, SX, SY)
        e.Graphics.DrawRectangle(PenColor, PX - 5, PY - 5, 10, 10)
        e.Graphics.DrawLine(PenColor, PX - 5, PY - 5, PX + 5, PY + 5)
        e.Graphics.DrawLine(PenColor, PX + 5, PY - 5, PX - 5, PY + 5)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' While polling, any new selection is reverted to the open port.
        If RStart > 0 Then
            ComboBox1.Text = CurrentPort
        Else
            TextBox1.Text = ComboBox1.Text
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If RStart > 0 Then
            Exit Sub
        End If

        ' SerialPort refuses a new PortName while it is open, so a port still recorded is closed
        ' first.
        If CurrentPort <> "" Then
            SerialPort1.Close()
            CurrentPort = ""
        End If

        SerialPort1.PortName = ComboBox1.Text
        Try 'Open the serial port.
            SerialPort1.Open()
        Catch ex As Exception
            TextBox1.Text = "COM?"
            Exit Sub
        End Try

        CurrentPort = ComboBox1.Text
        RStart = 1
        Me.Refresh()
        Timer1.Start()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If RStart <> 1 Then
            Exit Sub
        End If

        Try
            SerialPort1.WriteLine("RD " & "02") ' Write a string to the port.
            Rdata = SerialPort1.ReadLine() ' Read data
            ' A reply under 5 characters is replaced by the next line, since parsing needs
            ' characters 0-1 and 3-4.
            If Rdata.Length < 5 Then
                Rdata = SerialPort1.ReadLine() ' Read data
            End If
        Catch ex As Exception
            TextBox1.Text = "Read Line Error!"
            SerialPort1.Close() ' Close port
            CurrentPort = ""
            RStart = 0
            Timer1.Stop()
            Me.Refresh()
            Exit Sub
        End Try

        Try
            ' "&H" makes Val read two hex digits, so "3F" gives 63; a short reply makes Substring
            ' throw.
            X = Val("&H" & Rdata.Substring(0, 2))
            Y = Val("&H" & Rdata.Substring(3, 2))
        Catch ex As Exception
            TextBox1.Text = "Read Data Error!"
            SerialPort1.Close() ' Close port
            CurrentPort = ""
            RStart = 0
            Timer1.Stop()
            Me.Refresh()
            Exit Sub
        End Try

        TmpS = Rdata
        ' Str prefixes a space for non-negative numbers, so padding and taking three characters
        ' gives, for example, "63 ".
        Rdata = Str(X) & "  "
        Rdata = Rdata.Substring(1, 3)
        TmpS = TmpS & " (" & Rdata
        Rdata = Str(Y) & "  "
        Rdata = Rdata.Substring(1, 3)
        TmpS = TmpS & "," & Rdata & ")"
        TextBox1.Text = TmpS
        Me.Refresh()


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If RStart <> 1 Then
            Exit Sub
        End If

        Timer1.Stop()
        RStart = 0
        SerialPort1.Close() ' Close port
        CurrentPort = ""
        Me.Refresh()

    End Sub

End Class
