' Loads every file in one fixed attachments folder into a per-thread cache of Photo objects, each
' holding its file name, full path and image bytes re-encoded as PNG. GetData fills the cache on
' its first call on a thread, and Update and GetPhotoByID both look up photos through it by Id.
' Each Photo takes its Id from a per-thread counter when it is built.
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.IO
Namespace PhotoData

' In-memory data provider for photos read from an attachments folder
Public NotInheritable Class DataProvider
	''' <summary>
	''' The private constructor leaves only the shared members usable.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' ThreadStatic gives each thread its own cache, so a rename made on one thread is not seen on
	''' another.
	''' </summary>
	<ThreadStatic>
	Private Shared _photos As List(Of Photo)

	Public Shared Function GetData() As IList(Of Photo)
		If _photos IsNot Nothing Then
			Return _photos
		End If

		_photos = New List(Of Photo)()

		For Each fileName As String In Directory.GetFiles("C:\Projects\ResultsData\_Attachments\A202")
			Dim photo As New Photo()

			photo.Name = Path.GetFileName(fileName)
			photo.Path = Path.GetFullPath(fileName)

			' A file that cannot be read as an image makes FromFile throw, which ends the load.
			Using image As Image = System.Drawing.Image.FromFile(fileName)

			Using stream As New MemoryStream()
				image.Save(stream, System.Drawing.Imaging.ImageFormat.Png)
				photo.Data = stream.ToArray()
			End Using
			End Using

			_photos.Add(photo)
		Next fileName
		Return _photos
	End Function

	Public Shared Sub Update(photoId As Integer, name As String)
		Dim photo As Photo

		If _photos Is Nothing Then
			' An Id with no match leaves every photo unchanged.
			photo = GetData().FirstOrDefault(Function(x) x.Id = photoId)
		Else
			photo = _photos.FirstOrDefault(Function(x) x.Id = photoId)
		End If

		If photo IsNot Nothing Then
			photo.Name = name
		End If
	End Sub

	Public Shared Function GetPhotoByID(Id As Integer) As Photo
		' First throws InvalidOperationException when no photo has this Id.
		Dim photo = GetData().Where(Function(f) f.Id = Id).First()

		Return photo
	End Function
End Class


Public Class Photo
	''' <summary>
	''' Ids restart per thread: on a new thread the first Photo gets 1 and the second gets 2.
	''' </summary>
	<ThreadStatic>
	Private Shared _counter As Integer
	Private m_Name As String
	Private m_Path As String
	Private m_Data As Byte()
	Private m_Id As Integer
	Private Shared ReadOnly _key As New Object()

	Public Sub New()
		Id = GetId()
	End Sub

	Public Property Name() As String
		Get
			Return m_Name
		End Get
		Set(value As String)
			m_Name = value
		End Set
	End Property

	Public Property Path() As String
		Get
			Return m_Path
		End Get
		Set(value As String)
			m_Path = value
		End Set
	End Property

	Public Property Data() As Byte()
		Get
			Return m_Data
		End Get
		Set(value As Byte())
			m_Data = value
		End Set
	End Property

	Public Property Id() As Integer
		Get
			Return m_Id
		End Get
		Private Set(value As Integer)
			m_Id = value
		End Set
	End Property

	Protected Shared Function GetId() As Integer
		SyncLock _key
            _counter = CInt(_counter + 1)
		End SyncLock
		Return _counter
	End Function
End Class
End Namespace
