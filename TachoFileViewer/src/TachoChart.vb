Imports System.IO
Imports TachoFileViewer.ObveRix.Utilities
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Namespace TachoFileViewer
''' <summary>
''' Type for displaying chart sheet.
''' </summary>
Public Class TachoChart

#Region " Private variables "

	''' <summary>
	''' Front bitmap.
	''' </summary>
	Private bitmapFront As Bitmap

	''' <summary>
	''' Back bitmap.
	''' </summary>
	Private bitmapBack As Bitmap

	''' <summary>
	''' Center bitmap.
	''' </summary>
	Private bitmapCentre As Bitmap

	''' <summary>
	''' Zoom factor for front bitmap.
	''' </summary>
	Private zoomFront As Decimal = 1

	''' <summary>
	''' Zoom factor for back bitmap.
	''' </summary>
	Private zoomBack As Decimal = 1

	''' <summary>
	''' Zoom factor for center bitmap.
	''' </summary>
	Private zoomCentre As Decimal = 1
		
	''' <summary>
	''' if true, chart is round.
	''' </summary>
	Private Round As Boolean

    Private _filename As String

#End Region

#Region " Public methods "

	''' <summary>
	''' Creates a new instance of a display chart form.
	''' </summary>
	''' <param name="filename">Filename to load.</param>
	Public Sub New(ByVal filename As String)
        MyBase.new()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me._filename = filename
        ' Loading in the constructor means an unreadable image file throws from New, before the
        ' form is shown.
        Me.LoadData(filename)
	End Sub

	Protected Overrides Sub OnClosed(ByVal e As EventArgs)
		MyBase.OnClosed(e)

		' DirectCast throws unless this form is an MDI child of Viewer. MdiChildren may still count
		' this form here (Mono no longer does), so no other child means the last one is closing.
		Dim viewer As Viewer = DirectCast(MdiParent, Viewer)

		If Not viewer.MdiChildren.Any(Function(f) f IsNot Me) Then
			viewer.mnuWindow.Enabled = False                
		End If

	End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Icon
        Me.Icon = My.Resources.Tachochart

        ' Set title including filename
        Me.Text = String.Format(Me.Text, Path.GetFileName(Me.Filename))

        ' Set standard font for child controls
        FontHelper.UseStandardFont(Me.Controls)

        'Save current printer name
        Dim printerName As String = PrintDocument.PrinterSettings.PrinterName

        ' This runs at most twice. If the stored printer is invalid and differs from the current
        ' one, the current name is written to settings and tried once more. After that, settings
        ' equals printerName and the loop exits.
        Do

            'Set printer name to the name stored in settings
            PrintDocument.PrinterSettings.PrinterName = My.Settings.PrinterName

            'If setting is a valid printer just use this
            If PrintDocument.PrinterSettings.IsValid Then
                Exit Do
            ElseIf My.Settings.PrinterName = printerName Then
                'Current printer is not valid either
                Exit Do
            Else
                'Setting is not a valid printer. Write current printer name to settings
                My.Settings.PrinterName = printerName
            End If
        Loop

    End Sub

	''' <summary>
	''' Get or set the filename property.
	''' </summary>
	Public Property Filename() As String
		Get
            Return Me._filename
		End Get
		Set(ByVal value As String)
            Me._filename = value
		End Set
	End Property

#End Region

#Region " Private methods "

	''' <summary>
	''' Loads the data.
	''' </summary>
	Private Sub LoadData(ByVal Filename As String)
		' Load chart    
		Using bitmapOriginal As New Bitmap(Filename)

			' Assume chart is round, if width and heigth of bitmap
			' does not match width and height of tacho scanner film
			' round film with complete 24h days.
			Dim Width As Integer = bitmapOriginal.Width
			Dim Height As Integer = bitmapOriginal.Height

			' Only a 1440x1180 scan is treated as a square chart sheet. Every other size is handled as
			' round, including scans too small for the round crops below.
			If Width = 1440 And Height = 1180 Then
				' Square Chart sheets are not round
				Round = False

				' Hide Round Features
				Rotate90.Visible = False
				Rotate270.Visible = False
				ToolStripSeparator.Visible = False
			Else
				' Non-Square Chart sheets are round
				Round = True

				' Show Round Features
				Rotate90.Visible = True
				Rotate270.Visible = True
				ToolStripSeparator.Visible = True
			End If

			If Not Round Then
				' The square layout is one 1440x1180 scan: a 1440x460 front strip on top, then two
				' 720x720 blocks below it (460 + 720 = 1180). The left block is the centre field and
				' the right block is the back.
				bitmapFront = New Bitmap(1440, 460)
				Dim gr As Graphics = Graphics.FromImage(bitmapFront)
				Dim rect As New Rectangle(0, 0, 1440, 460)
				gr.DrawImage(bitmapOriginal, rect, rect, GraphicsUnit.Pixel)
				gr.Dispose()

				bitmapBack = New Bitmap(720, 720)
				gr = Graphics.FromImage(bitmapBack)
				rect = New Rectangle(0, 0, 720, 720)
				Dim originBack As New Rectangle(720, 460, 720, 720)
				gr.DrawImage(bitmapOriginal, rect, originBack, GraphicsUnit.Pixel)
				gr.Dispose()

				bitmapCentre = New Bitmap(720, 720)
				gr = Graphics.FromImage(bitmapCentre)
				Dim originCentre As New Rectangle(0, 460, 720, 720)
				gr.DrawImage(bitmapOriginal, rect, originCentre, GraphicsUnit.Pixel)
				gr.Dispose()
			Else
				' The round layout takes the front disc as the top-left 1499x1499 area. The centre
				' field is a 749 square starting at 374,374, so it sits in the middle of the disc. The
				' back is the 749 square starting at 374,1509, below the disc.
				bitmapFront = New Bitmap(1499, 1499)
				Dim gr As Graphics = Graphics.FromImage(bitmapFront)
				Dim rect As New Rectangle(0, 0, 1499, 1499)
				gr.DrawImage(bitmapOriginal, rect, rect, GraphicsUnit.Pixel)
				gr.Dispose()

				bitmapBack = New Bitmap(749, 749)
				gr = Graphics.FromImage(bitmapBack)
				rect = New Rectangle(0, 0, 749, 749)
				Dim originBack As New Rectangle(374, 1509, 749, 749)
				gr.DrawImage(bitmapOriginal, rect, originBack, GraphicsUnit.Pixel)
				gr.Dispose()

				bitmapCentre = New Bitmap(749, 749)
				gr = Graphics.FromImage(bitmapCentre)
				Dim originCentre As New Rectangle(374, 374, 749, 749)
				gr.DrawImage(bitmapOriginal, rect, originCentre, GraphicsUnit.Pixel)
				gr.Dispose()
			End If

			'Show Chart Sheets
			picTrace.Image = bitmapFront
			picBack.Image = bitmapBack
			picCentrefield.Image = bitmapCentre

			' The crops are separate bitmaps, so the scan is released here, also when a crop throws.
			' Save As and printing read the file again from disk.
		End Using
	End Sub

	Private Sub ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviewToolStripMenuItem.Click, CloseToolStripMenuItem.Click, SaveAsToolStripMenuItem.Click, PrintToolStripMenuItem.Click
		Select Case True
			Case sender Is SaveAsToolStripMenuItem

				Try
					SaveFileDialog.FileName = Path.GetFileName(Me.Filename)

					If SaveFileDialog.ShowDialog = DialogResult.OK Then
						' Copies the scanned file itself, not the cropped, zoomed or rotated
						' views. An existing target file is overwritten.
						File.Copy(Me.Filename, SaveFileDialog.FileName, True)
					End If
				Catch ex As Exception
					Dim saveException As New ApplicationException(String.Format(My.Resources.SaveFileErrorMessage, SaveFileDialog.FileName), ex)
					ExceptionHelper.ShowException(saveException)
				End Try

			Case sender Is CloseToolStripMenuItem
				Close()

			Case sender Is PreviewToolStripMenuItem
				Dim viewer As Viewer = DirectCast(MdiParent, Viewer)
				'Show preview with Size and Location of main form
				PrintPreviewDialog.ClientSize = viewer.ClientSize
				PrintPreviewDialog.Icon = My.Resources.App
				PrintPreviewDialog.Location = viewer.Location
				PrintPreviewDialog.StartPosition = FormStartPosition.Manual
				PrintPreviewDialog.ShowDialog()
				' Mono's preview leaves its own print controller on the document, which would keep
				' Print from reaching the printer; this brings back the default one.
				PrintDocument.PrintController = New StandardPrintController

			Case sender Is PrintToolStripMenuItem
				'Show print dialog
				Dim dresult As DialogResult = PrintDialog.ShowDialog

				'store printer name
				My.Settings.PrinterName = PrintDocument.PrinterSettings.PrinterName

				If dresult = Windows.Forms.DialogResult.Cancel Then
					Return
				End If

				'Print the page.
				PrintDocument.Print()
		End Select
	End Sub

    ''' <summary>
    ''' Always scales from the unscaled bitmaps, so changing zoom repeatedly does not lose quality.
    ''' Convert.ToInt32 rounds half to even: 1499 * 0.5 = 749.5 gives 750, and 749 * 0.1 = 74.9
    ''' gives 75. The zoomed copy that the new one replaces is disposed; the unscaled bitmap is kept.
    ''' </summary>
    Private Sub SetZoom(ByVal zoom As Decimal)
        Dim newBitMap As Bitmap = Nothing

        ' These strings must match the Name values set for the tab pages in the designer.
        Select Case Me.TabControl1.SelectedTab.Name
            Case "TabFront"
                If Round Then
                    Dim Height As Integer = Convert.ToInt32(1499 * zoom)
                    Dim Width As Integer = Convert.ToInt32(1499 * zoom)
                    newBitMap = New Bitmap(Width, Height)
                    Dim gr As Graphics = Graphics.FromImage(newBitMap)
                    Dim Rec As New Rectangle(0, 0, Width, Height)
                    gr.DrawImage(bitmapFront, Rec, 0, 0, 1499, 1499, GraphicsUnit.Pixel)
                    gr.Dispose()
                Else
                    Dim Height As Integer = Convert.ToInt32(460 * zoom)
                    Dim Width As Integer = Convert.ToInt32(1440 * zoom)
                    newBitMap = New Bitmap(Width, Height)
                    Dim gr As Graphics = Graphics.FromImage(newBitMap)
                    Dim Rec As New Rectangle(0, 0, Width, Height)
                    gr.DrawImage(bitmapFront, Rec, 0, 0, 1440, 460, GraphicsUnit.Pixel)
                    gr.Dispose()
                End If

                If Me.picTrace.Image IsNot bitmapFront Then Me.picTrace.Image.Dispose()
                Me.picTrace.Image = newBitMap

                Me.zoomFront = zoom

            Case "TabBack"
                If Round Then
                    Dim Height As Integer = Convert.ToInt32(749 * zoom)
                    Dim Width As Integer = Convert.ToInt32(749 * zoom)
                    newBitMap = New Bitmap(Width, Height)
                    Dim gr As Graphics = Graphics.FromImage(newBitMap)
                    Dim Rec As New Rectangle(0, 0, Width, Height)
                    gr.DrawImage(bitmapBack, Rec, 0, 0, 749, 749, GraphicsUnit.Pixel)
                    gr.Dispose()
                Else
                    Dim Height As Integer = Convert.ToInt32(720 * zoom)
                    Dim Width As Integer = Convert.ToInt32(720 * zoom)
                    newBitMap = New Bitmap(Width, Height)
                    Dim gr As Graphics = Graphics.FromImage(newBitMap)
                    Dim Rec As New Rectangle(0, 0, Width, Height)
                    gr.DrawImage(bitmapBack, Rec, 0, 0, 720, 720, GraphicsUnit.Pixel)
                    gr.Dispose()
                End If
                If Me.picBack.Image IsNot bitmapBack Then Me.picBack.Image.Dispose()
                Me.picBack.Image = newBitMap

                Me.zoomBack = zoom

            Case "TabCenter"
                If Round Then
                    Dim Height As Integer = Convert.ToInt32(749 * zoom)
                    Dim Width As Integer = Convert.ToInt32(749 * zoom)
                    newBitMap = New Bitmap(Width, Height)
                    Dim gr As Graphics = Graphics.FromImage(newBitMap)
                    Dim Rec As New Rectangle(0, 0, Width, Height)
                    gr.DrawImage(bitmapCentre, Rec, 0, 0, 749, 749, GraphicsUnit.Pixel)
                    gr.Dispose()
                Else
                    Dim Height As Integer = Convert.ToInt32(720 * zoom)
                    Dim Width As Integer = Convert.ToInt32(720 * zoom)
                    newBitMap = New Bitmap(Width, Height)
                    Dim gr As Graphics = Graphics.FromImage(newBitMap)
                    Dim Rec As New Rectangle(0, 0, Width, Height)
                    gr.DrawImage(bitmapCentre, Rec, 0, 0, 720, 720, GraphicsUnit.Pixel)
                    gr.Dispose()
                End If

                If Me.picCentrefield.Image IsNot bitmapCentre Then Me.picCentrefield.Image.Dispose()
                Me.picCentrefield.Image = newBitMap

                Me.zoomCentre = zoom
        End Select
    End Sub

	Private Sub Zoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zoom200.Click, Zoom150.Click, Zoom100.Click, Zoom75.Click, Zoom50.Click, Zoom25.Click, Zoom10.Click
        Select Case True
            Case sender Is Zoom200
                SetZoom(2D)
            Case sender Is Zoom150
                SetZoom(1.5D)
            Case sender Is Zoom100
                SetZoom(1D)
            Case sender Is Zoom75
                SetZoom(0.75D)
            Case sender Is Zoom50
                SetZoom(0.5D)
            Case sender Is Zoom25
                SetZoom(0.25D)
            Case sender Is Zoom10
                SetZoom(0.1D)
        End Select
    End Sub

	Private Sub Rotate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rotate90.Click, Rotate270.Click
		Dim RotateFactor As Integer

		' Any sender other than Rotate90 rotates by 270 degrees.
		If CType(sender, ToolStripMenuItem).Name = "Rotate90" Then RotateFactor = 90 Else RotateFactor = 270

		Select Case Me.TabControl1.SelectedTab.Name
			Case "TabFront"
				Dim Bitmap As Bitmap = bitmapFront
				bitmapFront = New Bitmap(Bitmap.Width, Bitmap.Height)
				Dim gr As Graphics = Graphics.FromImage(bitmapFront)
				' Rotates about 749,749, the middle of the 1499 round front. The three transforms
				' move that point to the origin, rotate, and move it back. MatrixOrder.Append
				' keeps them in that order.
				gr.TranslateTransform(-749, -749)
				gr.RotateTransform(RotateFactor, MatrixOrder.Append)
				gr.TranslateTransform(749, 749, MatrixOrder.Append)
				gr.DrawImage(Bitmap, New Point(0, 0))
				gr.Dispose()
				' The rotated bitmap replaces the unscaled source. The current zoom is then
				' applied again, so the view keeps its zoom level, and the old source is released.
				SetZoom(zoomFront)
				Bitmap.Dispose()

			Case "TabBack"
				Dim Bitmap As Bitmap = bitmapBack
				Dim OffsetRotationTranslateFactor As Integer
				' 374 is half of 749 rounded down, and 360 is half of 720, so the back and centre
				' views rotate about their own middle.
				If Round Then OffsetRotationTranslateFactor = 374 Else OffsetRotationTranslateFactor = 360
				bitmapBack = New Bitmap(Bitmap.Width, Bitmap.Height)
				Dim gr As Graphics = Graphics.FromImage(bitmapBack)
				gr.TranslateTransform(-OffsetRotationTranslateFactor, - OffsetRotationTranslateFactor)
				gr.RotateTransform(RotateFactor, MatrixOrder.Append)
				gr.TranslateTransform(OffsetRotationTranslateFactor, OffsetRotationTranslateFactor, MatrixOrder.Append)
				gr.DrawImage(Bitmap, New Point(0, 0))
				gr.Dispose()
				SetZoom(zoomBack)
				Bitmap.Dispose()

			Case "TabCenter"
				Dim Bitmap As Bitmap = bitmapCentre
				Dim OffsetRotationTranslateFactor As Integer
				If Round Then OffsetRotationTranslateFactor = 374 Else OffsetRotationTranslateFactor = 360
				bitmapCentre = New Bitmap(Bitmap.Width, Bitmap.Height)
				Dim gr As Graphics = Graphics.FromImage(bitmapCentre)
				gr.TranslateTransform(-OffsetRotationTranslateFactor, - OffsetRotationTranslateFactor)
				gr.RotateTransform(RotateFactor, MatrixOrder.Append)
				gr.TranslateTransform(OffsetRotationTranslateFactor, OffsetRotationTranslateFactor, MatrixOrder.Append)
				gr.DrawImage(Bitmap, New Point(0, 0))
				gr.Dispose()
				SetZoom(zoomCentre)
				Bitmap.Dispose()
		End Select
	End Sub

	Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
		' Round charts always show rotation. Square charts hide it only on the front tab.
		If Not Round Then
			If Me.TabControl1.SelectedTab.Name = "TabFront" Then
				'Front Zoom is not rotatable
				Rotate90.Visible = False
				Rotate270.Visible = False
				ToolStripSeparator.Visible = False
			Else
				'Back and Center Zoom is rotatable
				Rotate90.Visible = True
				Rotate270.Visible = True
				ToolStripSeparator.Visible = True
			End If
		End If
	End Sub

	Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
		'Load chart sheet
		Dim bitmapOriginal As New Bitmap(Filename)

		e.HasMorePages = False

		Dim areaWidth As Integer = e.MarginBounds.Width
		Dim areaHeight As Integer = e.MarginBounds.Height
		' Fits the image to the margin width first and switches to fitting the height if the image
		' would be too tall. With margins of 650x900 and a 1440x1180 scan, the factor is 650 /
		' 1440 ≈ 0.45, giving a height of about 533, which fits.
		Dim factor As Decimal = areaWidth / bitmapOriginal.Width

		'Set factor to height zoom if bitmap higher than area
		If (bitmapOriginal.Height * factor) > areaHeight Then
			factor = areaHeight / bitmapOriginal.Height
		End If

		Dim gr As Graphics = e.Graphics
		Dim rectPrint As New RectangleF(e.MarginBounds.X, e.MarginBounds.Y, Convert.ToSingle(bitmapOriginal.Width * factor), Convert.ToSingle(bitmapOriginal.Height * factor))
		Dim originPrint As New RectangleF(0, 0, bitmapOriginal.Width, bitmapOriginal.Height)

		gr.DrawImage(bitmapOriginal, rectPrint, originPrint, GraphicsUnit.Pixel)
		bitmapOriginal.Dispose()
	End Sub

#End Region

End Class
End Namespace
