' Toolbars keeps Toolbar objects in a Collection keyed by each toolbar's Id, and GetString joins
' them into one instruction string. Each toolbar becomes a position letter followed by the Key of
' each of its items, with semicolons between toolbars. ToolbarItem is a read-only holder whose id,
' key, name and image index are set only by its constructor.
Imports System.Web
Imports System.Web.UI
Imports System.Drawing.Color
Imports System.Drawing
Imports System.ComponentModel
Imports System.Collections.Generic

Public Class Toolbars

	Private objToolbars As New Collection
       Private m_sPosition As String

       Public Property Position As String
           Get
               Return m_sPosition
           End Get
           Set(value As String)
               m_sPosition = value
           End Set
       End Property

       Public Function Add(objToolbar As Toolbar)
           ' The Id is the Collection key, so adding a second toolbar with an existing Id raises
           ' an error.
           objToolbars.Add(objToolbar, objToolbar.Id)
       End Function

       Public Function Items() As Collection
           Return objToolbars
       End Function

       Public Function Remove(ByVal sID As String)
           ' Removing an Id that is not present is silently ignored.
           On Error Resume Next
           objToolbars.Remove(sID)
       End Function

	Public Function GetString() 
           Dim iCounter As Integer
           Dim objToolbar As Toolbar
           Dim objToolbarItem As ToolbarItem
           Dim sInstructions As String = ""
           Dim sPos As String = ""

           For Each objToolbar In objToolbars
               ' Semicolons go only between toolbars; for example, Position "TOP" with item keys
               ' "ab" and "c" gives "Tab;Tc", and no toolbars gives "".
               If iCounter > 0 Then
                   sInstructions += ";"
               End If

               ' Any Position other than "TOP", including Nothing, yields "B".
               If m_sPosition = "TOP" Then
                   sPos = "T"
               Else
                   sPos = "B"
               End If

               sInstructions += sPos
               For Each objToolbarItem In objToolbar.Items
                   ' Item keys are joined with no separator between them.
                   sInstructions += objToolbarItem.Key
               Next
               iCounter += 1
           Next

           Return sInstructions
       End Function
End Class

Public Class ToolbarItem
	Private m_sKey As String
	Private m_sName As String
	Private m_iImage As Integer
       Private m_sId As String

       Public ReadOnly Property Id As String
           Get 
               Return m_sId
           End Get
       End Property

	Public ReadOnly Property Name As String
		Get
			Return m_sName
		End Get
	End Property

	Public ReadOnly Property Key As String
		Get
			Return m_sKey
		End Get
	End Property

	Public ReadOnly Property Image As Integer
		Get
			Return m_iImage
		End Get
       End Property

       ''' <summary>
       ''' The id comes first here, ahead of key, name and image.
       ''' </summary>
       Public Sub New(ByVal sId As String, ByVal sKey As String, ByVal sName As String, ByVal iImage As Integer)
           m_sKey = sKey
           m_sName = sName
           m_iImage = iImage
           m_sId = sId
       End Sub
End Class
