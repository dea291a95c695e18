''' <summary>
''' Draws a reference growth curve, its band and any marked points onto an off-screen bitmap, which
''' the Paint handler copies to the control. The reference rows give the mean curve, and the band
''' sits sdMean percent above and below it. DrawGraph must run before the first paint, because it
''' creates the bitmap, draws the axes and curve, and then replays the stored points. MarkPoint only
''' stores a point and returns warning text from CheckData; the point appears on the next DrawGraph,
''' whose DrawPoint calls update the age and value labels. ClearData hides the labels and forgets
''' the stored points.
''' </summary>
Public Class Graph

    ''' <summary>
    ''' Reference rows are read from index 0 up to maxI; MinX to MaxX and MinY to MaxY map week and
    ''' value onto the plot area.
    ''' </summary>
    Private Data() As graphStruct
    Private MinX, MaxX, MinY, MaxY As Single
    Private maxI As Short
    Private RulerYstep As Short
    Private rulerXname, rulerYname As String
    Public Gname As String

    Private bmp As Bitmap
    Private g As Graphics
    Private blackBrush As New SolidBrush(Color.Black)
    Private blackPen As New Pen(Color.Black)
    ''' <summary>
    ''' Space reserved left of and below the plot for ruler labels: each x mapping adds Marginx and
    ''' each y mapping subtracts Marginy from Height.
    ''' </summary>
    Private Marginx As Short = 40
    Private Marginy As Short = 30
    ''' <summary>
    ''' Pixel position of the previously drawn point, with 0 meaning none; DrawPoint repaints it
    ''' black before drawing the new point in brown.
    ''' </summary>
    Private lastx, lasty As Single
    Private frm As Form1
    Private tleft, ttop As Short
    Private bMouseDown As Boolean
    ''' <summary>
    ''' Band half-width as a percentage of the curve value, taken from the first reference row only.
    ''' </summary>
    Private sdMean As Single
    Private f As System.Drawing.Font
    ''' <summary>
    ''' Ring of marked points: pntI wraps to 0 at 20, so only indexes 0 to 19 are used and the
    ''' oldest entries are overwritten.
    ''' </summary>
    Private pnt(20) As MeasurementPoint
    Private pntI As Short

    Public Sub New(ByVal Name As String, ByVal width As Short, ByVal height As Short, ByVal tData() As graphStruct, ByVal tMinX As Single, ByVal tMaxX As Single, _
                    ByVal tMinY As Single, ByVal tMaxY As Single, ByVal tmaxI As Short, ByVal trulerystep As Short, ByVal trulerx As String, _
                    ByVal trulery As String, ByVal gleft As Short, ByVal gtop As Short, ByVal tFont As Font, ByVal tfrm As Form1)
        MyBase.New()
        f = tFont
        lblValue.ForeColor = Color.Black
        lblValue.BackColor = Color.LightGray
        lblValue.Location = New System.Drawing.Point(55, 20)
        lblValue.Size = New System.Drawing.Size(100, 14)
        lblValue.Text = "Length:"
        lblValue.Visible = False
        frm = tfrm
        lblAge.ForeColor = Color.Black
        lblAge.Location = New System.Drawing.Point(55, 6)
        lblAge.Size = New System.Drawing.Size(70, 14)
        lblAge.Text = "Age:"
        lblAge.BackColor = Color.LightGray
        lblAge.Visible = False

        Me.Controls.Add(lblValue)
        Me.Controls.Add(lblAge)

        RulerYstep = trulerystep

        rulerXname = trulerx
        rulerYname = trulery
        Gname = Name
        Me.Top = gtop
        Me.Width = width
        Me.Height = height
        MaxX = tMaxX : MaxY = tMaxY
        MinX = tMinX : MinY = tMinY
        maxI = tmaxI
        Data = tData
        tleft = gleft : ttop = gtop
        ' Data must hold at least one row at this point.
        sdMean = Data(0).StandardDeviation
    End Sub


    Public Sub DrawGraph()
        ' The graph is drawn anew each time its window opens, so the last drawing is let go.
        If Not bmp Is Nothing Then g.Dispose() : bmp.Dispose()
        bmp = New Bitmap(Me.Width, Me.Height)
        g = Graphics.FromImage(bmp)
        Dim b As New SolidBrush(Color.LightGray)
        g.FillRectangle(b, 0, 0, Me.Width, Me.Height)
        b.Dispose()
        drawGraphOut()
        drawGraphIn()
        Dim i As Short
        ' Replaying the points in order leaves the last one brown and earlier ones black, because
        ' each DrawPoint blackens the previous position.
        For i = 0 To pntI - 1
            DrawPoint(Me.pnt(i).Age, Me.pnt(i).Length)
        Next
    End Sub

    Private Sub drawGraphIn()
        Dim i As Short
        Dim inc As Short = 1
        Dim sdtop, sdbtm, y As Single
        Dim meanPen As New Pen(Color.Black)
        Dim sdPen As New Pen(Color.DimGray)
        Dim x1, y1, sdtop1, sdbtm1 As Single
        ' Rows up to MinX are visited one at a time; after that the step is 2, so every other row
        ' is plotted. The clamp keeps the last row: with maxI 9, i goes 8, then 10, which is
        ' clamped to 9, then 11, which ends the loop.
        While i < maxI + inc
            If i > maxI Then i = maxI
            Dim x As Single = ((Data(i).Week - MinX) / (MaxX - MinX) * (Me.Width - Marginx) + Marginx)
            y = Me.Height - Marginy - ((Data(i).length - MinY) / (MaxY - MinY) * (Me.Height - Marginy))
            ' Band edges scale the curve value by 1 ± sdMean/100; with sdMean 10 and length 50,
            ' they lie at 55 and 45 before mapping.
            sdtop = Me.Height - Marginy - ((Data(i).length * (1 + sdMean / 100) - MinY) / (MaxY - MinY) * (Me.Height - Marginy))
            sdbtm = Me.Height - Marginy - ((Data(i).length * (1 - sdMean / 100) - MinY) / (MaxY - MinY) * (Me.Height - Marginy))
            If Data(i).Week > MinX Then
                inc = 2
                ' x1 and y1 are 0 until a previous row has been stored, which skips the first
                ' segment.
                If x1 > 0 And y1 > 0 Then
                    g.DrawLine(meanPen, CInt(x), CInt(y), CInt(x1), CInt(y1))
                    g.DrawLine(sdPen, CInt(x), CInt(sdtop), CInt(x1), CInt(sdtop1))
                    g.DrawLine(sdPen, CInt(x), CInt(sdbtm), CInt(x1), CInt(sdbtm1))
                End If

            End If
            ' Stops after the first row beyond MaxX, so the curve reaches just past the right
            ' edge.
            If Data(i).Week > MaxX Then Exit While
            x1 = x : y1 = y : sdtop1 = sdtop : sdbtm1 = sdbtm
            i += inc
        End While
        sdPen.Dispose() : meanPen.Dispose()
    End Sub

    Private Sub Graph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        e.Graphics.DrawImage(bmp, 0, 0)

    End Sub

    Private Sub drawGraphOut()
        Dim axisPen As New Pen(Color.Black)
        Dim gridPen As New Pen(Color.DarkGray)

        Dim showLabel As Boolean

        showLabel = True

        g.DrawLine(axisPen, Marginx, Me.Height - Marginy, Me.Width, Me.Height - Marginy)
        ' vertical line
        g.DrawLine(axisPen, Marginx, Me.Height - Marginy, Marginx, 0)

        axisPen.Color = Color.Black

        Dim x As Single
        ' Week ticks are fixed at 16 to 40 and spaced by 24.8 rather than by MaxX-MinX; week 28
        ' sits at Marginx plus 12/24.8 of the plot width. Every fourth week gets a label and a
        ' grid line.
        For week As Single = 16 To 40
            x = (Marginx + (((week - 16) / 24.8) * (Me.Width - Marginx)))
            g.DrawLine(blackPen, CInt(x), Me.Height - Marginy, CInt(x), Me.Height - Marginy + 5)
            If week / 4 = Math.Round(week / 4) Then
                g.DrawString(week.ToString, f, blackBrush, x - 8, Me.Height - Marginy + 8)
                If week > MinX Then g.DrawLine(gridPen, CInt(x), Me.Height - Marginy - 1, CInt(x), 0)
            End If
        Next
        ' showLabel alternates, so starting at MinY only every other tick gets a label and a grid
        ' line, and a tick at MaxY is never labelled.
        For y As Single = MinY To MaxY Step RulerYstep
            Dim y2 As Single = (Me.Height - Marginy - (((y - MinY) / (MaxY - MinY)) * (Me.Height - Marginy)))
            g.DrawLine(blackPen, Marginx, CInt(y2), Marginx - 5, CInt(y2))
            If showLabel And y < MaxY Then
                ' Right-aligns the label by allowing about 8 pixels per character.
                g.DrawString(y.ToString, f, blackBrush, (Marginx - 6 - y.ToString.Length * 8), y2 - 6)
                If y > MinY Then g.DrawLine(gridPen, Marginx + 1, CInt(y2), Me.Width, CInt(y2))
                showLabel = False
            Else
                showLabel = True
            End If
        Next

        axisPen.Dispose() : gridPen.Dispose()
        Me.Refresh()

    End Sub

    Public Function MarkPoint(ByVal Age As Single, ByVal Length As Single) As String
        If pntI = 20 Then pntI = 0
        Me.pnt(pntI).Age = Age
        Me.pnt(pntI).Length = Length
        pntI += 1
        ' Stores the point without drawing it.
        Return CheckData(Age, Length)
    End Function

    Private Sub DrawPoint(ByVal Age As Single, ByVal Length As Single)

        Dim x As Single = (Marginx + (((Age - MinX) / (MaxX - MinX)) * (Me.Width - Marginx)))
        Dim y As Single = Me.Height - Marginy - (((Length - MinY) / (MaxY - MinY)) * (Me.Height - Marginy))


        If lastx > 0 And lasty > 0 Then g.FillEllipse(blackBrush, CInt(lastx - 4), CInt(lasty - 4), 8, 8)
        Dim b As New SolidBrush(Color.Brown)
        g.FillEllipse(b, CInt(x - 4), CInt(y - 4), 8, 8)
        b.Dispose()
        lastx = x : lasty = y
        ShowResults(Age, Length)
    End Sub

    Private Function CheckData(ByVal Age As Single, ByVal length As Single) As String
        Dim Interp As Single
        ' Outside weeks 16 to 40 no check is made; only the graph named Weight returns a notice.
        If Age < 16 Or Age > 40 Then
            If Gname = "Weight" Then
                Return "Warnings are checked between 16 weeks to 40 weeks."
            Else
                Return ""
            End If
        End If
        Dim i As Short
        ' Finds the first row whose week is beyond Age, capped at maxI + 1.
        While Not (Data(i).Week > Age Or i > maxI)
            i += 1
        End While
        ' When the first row already lies past Age, this returns Nothing.
        If i = 0 Then Exit Function
        ' INTERPOLATE

        Interp = Data(i - 1).length + ((Age - Data(i - 1).Week) / (Data(i).Week - Data(i - 1).Week) * (Data(i).length - Data(i - 1).length))
        If length > Interp * (sdMean / 100 + 1) Then
            Return Gname & " exceeds 2 SD." & vbCrLf
        ElseIf length < Interp * (1 - sdMean / 100) Then
            Return Gname & " exceeds 2 SD." & vbCrLf
        Else
            Return ""
        End If
    End Function

    Private Sub ShowResults(ByVal Age As Single, ByVal Length As Single)
        lblAge.Visible = True
        lblValue.Visible = True
        ' Shows whole weeks plus days: Age 22.25 gives "22 + 2", because 0.25·7 = 1.75 rounds to
        ' 2.
        lblAge.Text = "Age: " & CStr(Int(Age)) & " + " & CStr(Math.Round((Age - Int(Age)) * 7))
        If rulerYname = "g" Then
            lblValue.Text = "Weight: " & CStr(Math.Round(Length)) & " " & rulerYname
        Else
            lblValue.Text = "Length: " & CStr(Math.Round(Length)) & " " & rulerYname
        End If

    End Sub

    Private Sub ClearResults()
        lblAge.Visible = False
        lblValue.Visible = False
    End Sub

    Public Sub ClearData()
        ClearResults()
        ' Stored points are ignored from now on, though the bitmap keeps them until DrawGraph runs
        ' again.
        lastx = 0 : lasty = 0 : pntI = 0
    End Sub

End Class
