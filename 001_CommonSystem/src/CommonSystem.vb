Module CommonSystem

    ''' <summary>
    ''' Returns the zero-based position of v_lngRowID in r_arsProperties, or -1 when v_lngRowID is
    ''' zero or negative or no row matches. Windows applications and reload requests skip the
    ''' application cache.
    ''' </summary>
    Public Function GetPropertyArraySet(ByRef Sys As clsSystem, ByRef r_arsProperties As CommonDBLayer.Arrayset, Optional ByVal v_lngRowID As Long = 0, Optional ByVal v_blnWindowsApplication As Boolean = False, Optional ByVal v_blnReload As Boolean = False, Optional ByVal v_strPropertyMDB As String = "", Optional ByVal v_strPropertyMDBPassword As String = "") As Integer
        ' **************************************************************************************************
        ' Purpose   : This function will return a properties details for use in the application
        ' Inputs    : 
        ' Outputs   : The properties array
        ' Returns   : Record index if v_lngRowID is specified
        ' **************************************************************************************************

        ' Variables
        Dim l_intPropertyIndex As Integer = -1
        Dim l_strSQL As String
        Dim l_objCommon As CommonDBLayer.clsCommonDBLayer
        Dim l_lngOutletIndex As Long

        ' Get the arrayset from the application if it is already loaded
        If Not v_blnWindowsApplication AndAlso Not IsNothing(Sys.WebParent.Application("arsProperties")) AndAlso Not v_blnReload Then
            r_arsProperties = Sys.WebParent.Application("arsProperties")
        Else
            ' Create the common DB object to get the property listing
            l_objCommon = New CommonDBLayer.clsCommonDBLayer()

            With l_objCommon
                ' This is an MS Access database
                .ConnectionType = CommonDBLayer.clsCommonDBLayer.ConnectionTypeType.DBNetwork

                ' Determine which property database to connect to
                If Len(Trim(Sys.Value("ODBCDSName"))) > 0 Then
                    ' A configured ODBC data source holds the Properties table in place of the files.
                    .ODBCDSName = Sys.Value("ODBCDSName")
                    .ODBCUserID = Sys.Value("ODBCUserID")
                    .ODBCPassword = Sys.Value("ODBCPassword")
                ElseIf Len(Trim(v_strPropertyMDB)) > 0 Then
                    ' An explicitly named file takes precedence over both the MSM and the DataPath
                    ' choices.
                    .MSAccessDBName = v_strPropertyMDB
                    .MSAccessPassword = v_strPropertyMDBPassword
                Else
                    If Not Sys.IsMSM Then
                        If Len(Trim(Sys.Value("DataPath"))) > 0 Then
                            ' The trailing backslash lets the file name join as a path, so
                            ' "C:\Data" gives "C:\Data\Property.mdb".
                            If Right(Sys.Value("DataPath"), 1) <> "\" Then Sys.Value("Datapath") &= "\"
                            .MSAccessDBName = Sys.Value("DataPath") & "Property.mdb"
                            .MSDBPassword = "<PropertyDBPassword>"
                        Else
                            ' With no DataPath set, the list is read from SQL Server at
                            ' DataPathSQL instead of an Access file.
                            .Provider = "SQLOLEDB"
                            .OLEDBUserID = "fenretra"
                            .OLEDBPassword = "<PropertyDBPassword>"
                            .OLEDBConnect = "DATABASE=SkyProperty;SERVER=" & Sys.Value("DataPathSQL") & ";TRUSTED_CONNECTION=No;Connect Timeout=600;"
                        End If
                    Else
                        If Right(Sys.Value("DataPath"), 1) <> "\" Then Sys.Value("Datapath") &= "\"
                        .MSAccessDBName = Sys.Value("DataPath") & "MSMConfig.mdb"
                        .MSDBPassword = "<MSMConfigDBPassword>"
                    End If
                End If

                ' Strange behaviour Web.config database specified, but it is returning blank strings rather than NULLS
                .DefNullBoolean = CBool(False)
                .DefNullNumeric = 0
                .DefNullString = ""
            End With

            ' Build SQL to get the array set of properties
            l_strSQL = "SELECT * FROM Properties ORDER BY PropertyOrder, RowID"
            ' Rows come ordered by PropertyOrder with RowID breaking ties, so the returned index
            ' follows that order.
            If l_objCommon.OpenArraySet(l_strSQL, r_arsProperties) Then
                ' An empty result is not cached, so the next web call queries the database again.
                If Not r_arsProperties.IsEmptySet Then
                    ' Store the properties in the application
                    If Not v_blnWindowsApplication Then Sys.WebParent.Application("arsProperties") = r_arsProperties
                End If
            End If
            l_objCommon.CloseConnection()
        End If

        ' Return record index if requested
        If v_lngRowID > 0 Then
            For l_lngOutletIndex = 0 To r_arsProperties.ArrayCount
                If r_arsProperties.DefField("RowID").Value(l_lngOutletIndex) = v_lngRowID Then
                    l_intPropertyIndex = l_lngOutletIndex
                    Exit For
                End If
            Next
        End If

        GetPropertyArraySet = l_intPropertyIndex

    End Function

End Module
