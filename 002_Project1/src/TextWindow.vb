Option Strict Off
Option Explicit On
''' <summary>
''' Shows a text file, read-only, under a title of the caller's (the help text).
''' </summary>
Friend Class TextWindow
	Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As TextWindow
	Public Shared Property DefInstance() As TextWindow
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_vb6FormDefInstance = New TextWindow()
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As TextWindow)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	Public WithEvents Text_field As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

	Public Sub New()
		MyBase.New()
		Me.ClientSize = New Size(600, 450)
		Me.Controls.Add(Text_field)
	End Sub

	''' <summary>
	''' Loads the file into the window, sets the title and shows the window. windowOption is 0 for
	''' a plain window; no other option is defined.
	''' </summary>
	Public Sub OpenTextWindow(ByVal path As String, ByVal title As String, ByVal windowOption As Short)
		Try
			Text_field.Text = System.IO.File.ReadAllText(path)
		Catch ex As Exception
			Text_field.Text = "We could not read the text file " & path & ": " & ex.Message
		End Try
		Me.Text = title
		Me.Show()
	End Sub
End Class
