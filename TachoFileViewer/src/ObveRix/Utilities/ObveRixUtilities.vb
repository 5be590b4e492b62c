Imports Microsoft.WindowsAPICodePack.Dialogs

#Region "ExceptionHelper"

Namespace TachoFileViewer.ObveRix.Utilities

	''' <summary>
	''' Helper for showing exception boxes.
	''' </summary>
	Friend Module ExceptionHelper

		''' <summary>
		''' Displays an exception.
		''' </summary>
		''' <param name="ex">An instance <see cref="System.Exception" />.</param>
		Public Function ShowException(ByVal ex As System.Exception) As DialogResult

			' The wait cursor is turned off first so the pointer looks normal while the box is
			' open.
			Application.UseWaitCursor = False
			Dim mb As New Valnenix.MessageBox.ExceptionMessageBox(ex)
			Dim f As Form = Form.ActiveForm
			' With no active form the box has no owner, so it gets the application title as its
			' caption.
			If (f Is Nothing) Then
				mb.Caption = My.Application.Info.Title
				Return mb.Show
			Else
				Return mb.Show(f)
			End If

		End Function

		''' <summary>
		''' Displays an exception as information.
		''' </summary>
		Public Sub ShowExceptionInfo(ByVal ex As System.Exception)

			Dim mb As New Valnenix.MessageBox.ExceptionMessageBox(ex)
			mb.Symbol = Valnenix.MessageBox.ExceptionMessageBoxSymbol.Information
			Dim f As Form = Form.ActiveForm
			If (f Is Nothing) Then
				mb.Caption = My.Application.Info.Title
				mb.Show()
			Else
				mb.Show(f)
			End If

		End Sub

	End Module

End Namespace

#End Region

#Region "FontHelper"

Namespace TachoFileViewer.ObveRix.Utilities

    ''' <summary>
    ''' Contains some helper methods for controlling
    ''' the font of the controls.
    ''' </summary>
    Friend Module FontHelper

        ''' <summary>
        ''' Sets the font of the control collection to a sys default font.
        ''' </summary>
        Public Sub UseStandardFont(ByVal cc As Control.ControlCollection)

            Dim ff As FontFamily
            If FontFamilyExists("Tahoma") Then
                ff = New FontFamily("Tahoma")
            ElseIf FontFamilyExists("Microsoft Sans Serif") Then
                ff = New FontFamily("Microsoft Sans Serif")
            Else
                ff = FontFamily.GenericSansSerif
            End If
            ' This template font is disposed after the loop. Each control gets its own copy, which
            ' keeps the control's own style, such as bold or italic.
            Using f As New Font(ff, 8.25F, GraphicsUnit.Point)
                For Each c As Control In cc
                    c.Font = New Font(f, c.Font.Style)
                    ' Recurses so controls nested in containers get the font too.
                    UseStandardFont(c.Controls)
                Next c
            End Using

        End Sub

        ''' <summary>
        ''' Sets the font of the control collection to a monospaced font.
        ''' </summary>
        Public Sub UseMonospacedFont(ByVal cc As Control.ControlCollection)

            ' Same pattern as UseStandardFont. Each copy keeps its control's style, and recursion
            ' covers nested controls.
            Using f As New Font(MonospacedFamily(), 8.25F, GraphicsUnit.Point)
                For Each c As Control In cc
                    c.Font = New Font(f, c.Font.Style)
                    UseMonospacedFont(c.Controls)
                Next c
            End Using

        End Sub

        ''' <summary>
        ''' Sets the font of one control, and of the controls within it, to a monospaced font.
        ''' </summary>
        Public Sub UseMonospacedFont(ByVal c As Control)

            c.Font = New Font(MonospacedFamily(), 8.25F, c.Font.Style, GraphicsUnit.Point)
            UseMonospacedFont(c.Controls)

        End Sub

        Private Function MonospacedFamily() As FontFamily

            If FontFamilyExists("Andale Mono") Then
                Return New FontFamily("Andale Mono")
            Else
                Return FontFamily.GenericMonospace
            End If

        End Function

        ''' <summary>
        ''' Checks if the font family exists.
        ''' </summary>
        Private Function FontFamilyExists(ByVal name As String) As Boolean

            ' The FontFamily constructor throws when the family is not installed, and that is the
            ' test.
            Try
                Using ff As New FontFamily(name)
                    Return True
                End Using
            Catch
                Return False
            End Try

        End Function

    End Module

End Namespace

#End Region

#Region "PointHelper"

Namespace TachoFileViewer.ObveRix.Utilities

    Friend Module PointHelper

        Public Function Within(
            ByVal p As Point,
            ByVal r As Rectangle) As Boolean

            ' Both edges count as inside. A point at r.Right (X + Width) or r.Bottom returns True,
            ' unlike Rectangle.Contains.
            Return (
                r.Left <= p.X And p.X <= r.Right And
                r.Top <= p.Y And p.Y <= r.Bottom)

        End Function

    End Module

End Namespace

#End Region

#Region "Dialogs"

Namespace TachoFileViewer.ObveRix.Utilities

	''' <summary>
	''' Collection of common dialogs. It uses the new <see cref="TaskDialog" />
	''' when the operating system allows it.
	''' </summary>
	Friend Module Dialogs

		''' <summary>
		''' Collection of common dynamic dialogs with default buttons OK and Cancel.
		''' </summary>
		Public NotInheritable Class ContinueBox

			Public Shared Function Show(
				ByVal owner As IWin32Window,
				ByVal instruction As String,
				ByVal text As String,
				ByVal caption As String
				) As DialogResult

				' Where TaskDialog is not supported, a MessageBox is shown instead, with the
				' instruction and text joined on two lines.
				If TaskDialog.IsPlatformSupported Then

					Using td As New TaskDialog
						td.OwnerWindowHandle = owner.Handle
						td.InstructionText = instruction
						td.Text = text
						td.Caption = caption
						td.Cancelable = True
						td.StandardButtons = TaskDialogStandardButtons.Ok Or TaskDialogStandardButtons.Cancel
						td.Icon = TaskDialogStandardIcon.Warning
						Dim result As TaskDialogResult = td.Show

						' Any result other than Ok maps to Cancel. This includes closing the dialog,
						' which Cancelable allows.
						If result <> TaskDialogResult.Ok Then
							Return DialogResult.Cancel
						Else
							Return DialogResult.OK
						End If
					End Using

				Else
					Return MessageBox.Show(
						owner,
						instruction & vbNewLine & text,
						caption,
						MessageBoxButtons.OKCancel,
						MessageBoxIcon.Exclamation)
				End If

			End Function

		End Class

	End Module

End Namespace

#End Region

#Region "ApplicationInfo"

Namespace TachoFileViewer.ObveRix.Utilities

    ''' <summary>
    ''' The program's assembly information, also when another program runs its classes.
    ''' </summary>
    Friend Module ApplicationInfo

        Private ReadOnly Info As New ApplicationServices.AssemblyInfo(GetType(ApplicationInfo).Assembly)

        Public ReadOnly Property AssemblyName As String = Info.AssemblyName
        Public ReadOnly Property CompanyName As String = Info.CompanyName
        Public ReadOnly Property Title As String = Info.Title
        Public ReadOnly Property Version As Version = Info.Version
        Public ReadOnly Property Copyright As String = Info.Copyright

    End Module

End Namespace

#End Region
