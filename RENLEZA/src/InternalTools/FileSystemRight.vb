Imports System.IO

Namespace InternalTools
	''' <summary>
	''' Whether the current user may read and write a file, found by opening it.
	''' </summary>
	<System.Runtime.InteropServices.ComVisible(False)> Public Class FileSystemRight
		Private ReadOnly _file As FileInfo

		Public Sub New(file As FileInfo)
			_file = file
		End Sub

		Public ReadOnly Property CanRead() As Boolean
			Get
				Return CanOpen(FileAccess.Read)
			End Get
		End Property

		Public ReadOnly Property CanWrite() As Boolean
			Get
				Return Not _file.IsReadOnly AndAlso CanOpen(FileAccess.Write)
			End Get
		End Property

		Private Function CanOpen(access As FileAccess) As Boolean
			Try
				Using _file.Open(FileMode.Open, access, FileShare.ReadWrite)
				End Using
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function
	End Class
End Namespace
