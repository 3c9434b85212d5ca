' Stores a Telerik persistence-framework state string as a row of the UserSettings table. The row
' is found by the setting name given to the constructor, not by the key argument the framework
' passes. HasDefinedSetting counts matching rows once and caches the answer. SaveStateToStorage
' uses that answer to choose UPDATE or INSERT, and ClearUserSetting uses it to decide whether to
' DELETE. Both then set the cache directly, so later calls skip the query.
Imports Telerik.Web.UI.PersistenceFramework
Imports CommonSystem

Public Class DatabaseStorageProvider
    Implements IStateStorageProvider
    Private _Sys As clsSystem
    Private _settingName As String
    ''' <summary>
    ''' Nothing means the database has not been checked yet; HasDefinedSetting fills it on first
    ''' read.
    ''' </summary>
    Public _hasDefinedSetting As Nullable(Of Boolean)

    Public Sub New(ByRef sys As clsSystem, settingName As String)
        _Sys = sys
        _settingName = settingName
    End Sub

    Public ReadOnly Property HasDefinedSetting As Boolean
        Get

            If _hasDefinedSetting Is Nothing Then
                Dim rs As New CommonDBLayer.Arrayset
                ' Single quotes in the name are doubled before it goes into the SQL text. A failed
                ' query or an empty result counts as no row.
                If _Sys.objCommonDB.OpenArraySet("SELECT Count(*) as recordCount FROM UserSettings WHERE SettingName = '" & Replace(_settingName, "'", "''") & "'", rs) Then

                    If rs.IsEmptySet = False Then

                        ' Any positive count, such as 2 duplicate rows, yields True.
                        If rs.DefField("recordCount").Value(-1) > 0 Then
                            _hasDefinedSetting = True
                        Else
                            _hasDefinedSetting = False
                        End If

                    Else
                        _hasDefinedSetting = False
                    End If

                Else
                    _hasDefinedSetting = False
                End If
            End If
            Return _hasDefinedSetting
        End Get
    End Property

    Public Sub SaveStateToStorage(key As String, serializedState As String) Implements IStateStorageProvider.SaveStateToStorage
        If HasDefinedSetting Then
            _Sys.objCommonDB.ExecuteSQL("UPDATE UserSettings SET [SettingValue] = '" & Replace(serializedState, "'", "''") & "' WHERE [SettingName] = '" & Replace(_settingName, "'", "''") & "'")
        Else
            _Sys.objCommonDB.ExecuteSQL("INSERT INTO UserSettings ([SettingName],[SettingValue]) VALUES('" & Replace(_settingName, "'", "''") & "','" & Replace(serializedState, "'", "''") & "')")
        End If

        ' The row now exists, so the next save takes the UPDATE branch without a fresh count.
        _hasDefinedSetting = True

    End Sub

    Public Function LoadStateFromStorage(key As String) As String Implements IStateStorageProvider.LoadStateFromStorage
        Dim LoadState As String = String.Empty
        Dim rs As New CommonDBLayer.Arrayset
        ' Returns an empty string when the query fails or no row matches.
        If _Sys.objCommonDB.OpenArraySet("SELECT SettingValue FROM UserSettings WHERE SettingName = '" & Replace(_settingName, "'", "''") & "'", rs) Then
            If rs.IsEmptySet = False Then
                LoadState = CStr(rs.DefField("SettingValue").Value(-1))
            End If
        End If
        Return LoadState

    End Function

    Public Sub ClearUserSetting()
        If HasDefinedSetting Then
            _Sys.objCommonDB.ExecuteSQL("DELETE FROM UserSettings WHERE [SettingName] = '" & Replace(_settingName, "'", "''") & "'")

        End If
        ' Reset even when nothing was deleted, so the next save inserts.
        _hasDefinedSetting = False
    End Sub

End Class
