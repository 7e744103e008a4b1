' Loads and evaluates a user's permissions: a domain-wide tree of security items, the user's
' location override rules and preferred locations, and checks that combine these with the user's
' permission set. LoadNGCSecurityItems builds the security item tree once and caches it in the
' application domain. LoadLocationOverrides reads the user's location preferences, settings and
' access rows into moLocationOverrides. The plain checks such as ViewAccess ask moPermissionSet
' alone. The overloads taking a location id or a preferred-location flag must first pass that
' plain check, then need the override rules to allow the item and each of its ancestors in the
' tree, so both loads must have run before they are called.
Imports System.Collections.Generic
Imports System.Text
Imports GalraNo.Data
Imports GalraNo.Core

Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken

    ''' <summary>
    ''' Rebuilds moLocationOverrides for the current user and practice from four reads: preferred
    ''' locations, practice settings, report limits across all practices, and per-item access rows.
    ''' When the user has no active preferred location, it stops after the first read with default
    ''' flags and no access entries.
    ''' </summary>
    Public Sub LoadLocationOverrides()

        Dim sSQL As New StringBuilder
        Dim params As New List(Of SmartParam)
        Dim prefLocs As New List(Of String)
        Dim allPrefLocs As New List(Of String)
        ' Each flag starts as "N" and keeps that value when its query finds no row.
        Dim epmLimit As String = "N"
        Dim ehrLimit As String = "N"
        Dim epmRepLimit As String = "N"
        Dim ehrRepLimit As String = "N"
        Dim settingsUpdated As String = "N"

        Try

            ' A user id that is not numeric throws here. Like any other failure in this
            ' method, it is shown in a message box below and thrown on to the caller.
            params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
            params.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

            ' Ordering by seq_nbr keeps both lists in the user's configured sequence.
            sSQL.Append("SELECT location_id, delete_ind ")
            sSQL.Append("FROM user_location_preferences Where user_id = @user_id and practice_id = @practice_id order by seq_nbr")

            Using db = UserSecurityDBClient.GetDatabaseClient
                Using loDR As New SmartDataReader(sSQL.ToString, db, params.ToArray)
                    Do While loDR.Read
                        ' delete_ind is upper-cased before the test, so "n" and "N" both mark an
                        ' active location. Location ids are stored upper-cased in both lists.
                        If loDR("delete_ind").GetString().ToUpper = "N" Then
                            prefLocs.Add(loDR("location_id").GetString().ToUpper)
                        End If
                        ' Every row, active or deleted, goes into allPrefLocs, so it always holds
                        ' at least the entries of prefLocs.
                        allPrefLocs.Add(loDR("location_id").GetString().ToUpper)
                    Loop
                End Using
            End Using

            ' Because allPrefLocs contains every active location, this test comes down to there
            ' being no active preferred location at all.
            If prefLocs.Count = 0 Or allPrefLocs.Count = 0 Then
                ' The lists are still assigned here, so callers get empty or deleted-only lists
                ' rather than Nothing even on this early exit.
                moLocationOverrides = New NGLocationOverrides(epmLimit, ehrLimit, epmRepLimit, ehrRepLimit, settingsUpdated)
                moLocationOverrides.PreferredLocations = prefLocs
                moLocationOverrides.AllPreferredLocations = allPrefLocs
                Exit Sub
            End If

            ' Each query gets a freshly built parameter array, because the reader takes the array
            ' as it stands when it is created.
            params.Clear()
            params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
            params.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

            sSQL.Clear()
            ' Only the first row is read, so one settings row per user and practice is expected.
            sSQL.Append("SELECT limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind, settings_updated_ind ")
            sSQL.Append("FROM user_location_settings Where user_id = @user_id and practice_id = @practice_id")

            Using db = UserSecurityDBClient.GetDatabaseClient
                Using loDR As New SmartDataReader(sSQL.ToString, db, params.ToArray)
                    If loDR.Read Then
                        epmLimit = loDR("limit_EPM_loc_lists_ind").GetString()
                        ehrLimit = loDR("limit_EHR_loc_lists_ind").GetString()
                        settingsUpdated = loDR("settings_updated_ind").GetString()
                    End If
                End Using
            End Using

            ' Only the user id is bound here, because the report limits are aggregated over every
            ' practice of the user.
            params.Clear()
            params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))

            sSQL.Clear()
            ' With Y/N flags, MAX yields "Y" when any practice has "Y", since "Y" sorts after "N".
            ' For example, rows "N" and "Y" give "Y".
            sSQL.Append("SELECT max(limit_EPM_reports_ind) as limit_EPM_reports_ind, max(limit_EHR_reports_ind) as limit_EHR_reports_ind ")
            sSQL.Append("FROM user_location_settings Where user_id = @user_id")

            Using db = UserSecurityDBClient.GetDatabaseClient
                Using loDR As New SmartDataReader(sSQL.ToString, db, params.ToArray)
                    If loDR.Read Then
                        epmRepLimit = loDR("limit_EPM_reports_ind").GetString()
                        ehrRepLimit = loDR("limit_EHR_reports_ind").GetString()
                    End If
                End Using
            End Using

            ' Built only after all flags are known, so SettingsUpdated below reflects the value
            ' just read.
            moLocationOverrides = New NGLocationOverrides(epmLimit, ehrLimit, epmRepLimit, ehrRepLimit, settingsUpdated)

            ' The stored flag is reset to 'N' after it has been read. A later load then sees the
            ' update only once.
            If moLocationOverrides.SettingsUpdated Then
                params.Clear()
                params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
                params.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))
                sSQL.Clear()
                sSQL.Append("update user_location_settings set settings_updated_ind = 'N' ")
                sSQL.Append("Where user_id = @user_id and practice_id = @practice_id")
                Using db = UserSecurityDBClient.GetDatabaseClient
                    db.ExecuteNonQuery(sSQL.ToString, params.ToArray)
                End Using
            End If

            params.Clear()
            params.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
            params.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))

            sSQL.Clear()
            ' Each access row becomes one NGLocationOverride describing per-location rights for
            ' one security item.
            sSQL.Append("SELECT location_id, perm_pos,item_type, def_non_pref_loc_ind, operation_item, view_access, ")
            sSQL.Append("add_access, update_access, delete_access, print_access, operation_access ")
            sSQL.Append("FROM user_location_access Where USER_ID = @user_id and practice_id = @practice_id")


            Dim olOverride As NGLocationOverride
            Using db = UserSecurityDBClient.GetDatabaseClient
                Using loDR As New SmartDataReader(sSQL.ToString, db, params.ToArray)
                    Do While loDR.Read
                        olOverride = New NGLocationOverride
                        ' This flag is compared exactly with "Y", without upper-casing, unlike
                        ' delete_ind above.
                        olOverride.defNonPrefLocInd = loDR("def_non_pref_loc_ind").GetString().Equals("Y")
                        olOverride.locationId = loDR("location_id").GetString().ToUpper
                        olOverride.permPos = loDR("perm_pos").GetString()
                        olOverride.itemType = loDR("item_type").GetString()
                        olOverride.operationItem = loDR("operation_item").GetString()
                        olOverride.viewAccess = loDR("view_access").GetString()
                        olOverride.addAccess = loDR("add_access").GetString()
                        olOverride.updateAccess = loDR("update_access").GetString()
                        olOverride.deleteAccess = loDR("delete_access").GetString()
                        olOverride.printAccess = loDR("print_access").GetString()
                        olOverride.operationAccess = loDR("operation_access").GetString()

                        ' The key is item type followed by permission position, for example "T"
                        ' and "45" give "T45". This matches the keys used for mcolSecurityItems,
                        ' so the location checks can look items up in both.
                        moLocationOverrides.Add(loDR("item_type").GetString() & loDR("perm_pos").GetString(), olOverride)
                    Loop
                End Using
            End Using

            ' Both lists are attached after the access rows, so the early exit and the full path
            ' each end with them set.
            moLocationOverrides.PreferredLocations = prefLocs
            moLocationOverrides.AllPreferredLocations = allPrefLocs

        Catch ex As Exception
            ' The error is rethrown, so no caller goes on with overrides left unset or partial.
            MessageBox.Show(ex.Message)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Fills mcolSecurityItems with every security item, keyed by type and position, and links them
    ''' into a parent and child tree. The result is shared through the application domain, so only
    ''' the first token in a domain queries the database.
    ''' </summary>
    Public Sub LoadNGCSecurityItems()

        Dim sSQL As New StringBuilder
        Dim params As New List(Of SmartParam)

        ' A collection already cached in the domain is reused before any query is made.
        If mcolSecurityItems Is Nothing Then
            mcolSecurityItems = CType(AppDomain.CurrentDomain.GetData("gcSecurityItems"), NGCSecurityItems)
        End If

        If mcolSecurityItems Is Nothing Then
            mcolSecurityItems = New NGCSecurityItems

            ' The grouping loops below rely on rows with equal id_1 being adjacent and, within
            ' them, equal id_2 being adjacent. id_3 and id_4 only affect the order.
            sSQL.Append("SELECT id_1, id_2, id_3, id_4, perm_pos, description, delete_ind, item_type, operation_item ")
            sSQL.Append("FROM security_items ")
            sSQL.Append("ORDER BY id_1, id_2, id_3, id_4 ")

            Dim thisItem1, thisItem2, thisItem3 As NGCSecurityItem
            Dim lastItem1, lastItem2, lastItem3 As Short
            Using db = UserSecurityDBClient.GetDatabaseClient
                Using loDataReader As New SmartDataReader(sSQL.ToString, db, params.ToArray)

                    ' Traced for rows with (id_1, id_2) of (1,0), (1,1), (1,1), (1,2), (2,0). The
                    ' first row becomes a root. The second becomes its child. The third shares
                    ' id_2 with the second and becomes the second's child. The fourth has a new
                    ' id_2 and becomes another child of the root. The fifth has a new id_1 and
                    ' starts a new root.
                    Dim continue_Renamed As Boolean = False
                    continue_Renamed = loDataReader.Read()
                    While continue_Renamed
                        lastItem1 = loDataReader("id_1").GetInt32Safe()
                        ' Each pass of this loop takes the current row as a top-level item.
                        While continue_Renamed AndAlso lastItem1 = loDataReader("id_1").GetInt32Safe()
                            thisItem1 = UpdateCollections(loDataReader, mcolSecurityItems)
                            lastItem2 = loDataReader("id_1").GetInt32Safe()
                            continue_Renamed = loDataReader.Read
                            ' Following rows with the same id_1 as the top-level row become its
                            ' children.
                            While continue_Renamed AndAlso lastItem2 = loDataReader("id_1").GetInt32Safe()
                                thisItem1.HasChildren = True
                                thisItem2 = UpdateCollections(loDataReader, thisItem1.ChildSecurityItems)
                                thisItem2.ParentSecurityItem = thisItem1
                                lastItem3 = loDataReader("id_2").GetInt32Safe()
                                continue_Renamed = loDataReader.Read
                                ' Following rows with the same id_2 as the child just added become
                                ' that child's children. The tree is at most three levels deep.
                                While continue_Renamed AndAlso lastItem3 = loDataReader("id_2").GetInt32Safe()
                                    thisItem2.HasChildren = True
                                    thisItem3 = UpdateCollections(loDataReader, thisItem2.ChildSecurityItems)
                                    thisItem3.ParentSecurityItem = thisItem2
                                    continue_Renamed = loDataReader.Read
                                End While
                            End While
                        End While
                    End While
                End Using
            End Using

            ' Published to the domain so later tokens and calls share the same tree.
            AppDomain.CurrentDomain.SetData("gcSecurityItems", mcolSecurityItems)
            thisItem1 = Nothing
            thisItem2 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Builds one security item from the reader's current row and registers it. Every item goes
    ''' into the flat mcolSecurityItems index. Child items also go into their parent's collection.
    ''' Returns Nothing, without reading the row, when no target collection is given.
    ''' </summary>
    Private Function UpdateCollections(ByVal drSecurityItems As SmartDataReader, ByVal colSecurityItems As NGCSecurityItems) As NGCSecurityItem

        Dim tempSecurityItem As NGCSecurityItem
        Dim sOperationItem As String = String.Empty
        Dim retSecurityItem As NGCSecurityItem = Nothing

        If colSecurityItems IsNot Nothing Then
            retSecurityItem = New NGCSecurityItem()
            retSecurityItem.PermissionPosition = drSecurityItems("perm_pos").GetInt32Safe()
            retSecurityItem.Description = drSecurityItems("description").GetString().Trim
            retSecurityItem.Deleted = (drSecurityItems("delete_ind").GetString() = "Y")
            retSecurityItem.ItemType = drSecurityItems("item_type").GetString().Trim
            sOperationItem = drSecurityItems("operation_item").GetString().Trim
            ' A blank operation_item marks a module operation. Any other value is converted by
            ' CharToOperationMode.
            If sOperationItem.Length = 0 Then
                retSecurityItem.OperationMode = NGCSecurityItem.OperationModeType.MODULE_OPERATION
            Else
                retSecurityItem.OperationMode = NGCSecurityItem.CharToOperationMode(sOperationItem)
            End If
            ' Keyed by item type plus trimmed position, for example type "S" and position 12 give
            ' "S12".
            mcolSecurityItems.Add(retSecurityItem.ItemType & Convert.ToString(retSecurityItem.PermissionPosition).Trim(), retSecurityItem)
            ' Top-level items are passed mcolSecurityItems itself, so this check keeps them from
            ' being added twice.
            If colSecurityItems IsNot mcolSecurityItems Then
                colSecurityItems.Add(retSecurityItem.ItemType & Convert.ToString(retSecurityItem.PermissionPosition).Trim(), retSecurityItem)
            End If
        End If

        tempSecurityItem = retSecurityItem
        retSecurityItem = Nothing

        Return tempSecurityItem
    End Function

    ''' <summary>
    ''' Packs the plain permissions for one item into a bit mask. For operations only 1 (allowed) or
    ''' 0 is returned.
    ''' </summary>
    Public Function GetToken(ByVal sType As String, ByVal nPermPos As Integer) As Short Implements IUserAccessToken.GetToken

        GetToken = 0


        ' IsOperation may load the security item tree first, so this check also ensures the tree
        ' exists.
        If IsOperation(nPermPos) Then
            If OperationAllowed(nPermPos) Then
                GetToken = 1
            Else
                GetToken = 0
            End If
            Exit Function
        End If

        ' View adds 1, add 2, update 4, delete 8 and print 16. For example, view, update and print
        ' give 1 + 4 + 16 = 21.
        If ViewAccess(sType, nPermPos) Then GetToken = 1
        If AddAccess(sType, nPermPos) Then GetToken += 2
        If UpdateAccess(sType, nPermPos) Then GetToken += 4
        If DeleteAccess(sType, nPermPos) Then GetToken += 8
        If PrintAccess(sType, nPermPos) Then GetToken += 16
    End Function

    ''' <summary>
    ''' Maps type "T" to PT_EPM and "D" to PT_EHR. Any other type keeps enum value 0 and is still
    ''' passed to the permission set. The result comes from moPermissionSet alone, with no location
    ''' rules.
    ''' </summary>
    Public Function ViewAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements IUserAccessToken.ViewAccess
        ViewAccess = False
        Dim eTokenType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EPM
        ElseIf sType = "D" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EHR
        End If

        ViewAccess = moPermissionSet.ViewPermission(CShort(eTokenType), nPermPos)
    End Function

    ''' <summary>
    ''' Same type mapping as ViewAccess, asking the permission set for add rights.
    ''' </summary>
    Public Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements IUserAccessToken.AddAccess
        AddAccess = False

        Dim eTokenType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EPM
        ElseIf sType = "D" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EHR
        End If

        AddAccess = moPermissionSet.AddPermission(CShort(eTokenType), nPermPos)
    End Function

    ''' <summary>
    ''' Same type mapping as ViewAccess, asking the permission set for update rights.
    ''' </summary>
    Public Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements IUserAccessToken.UpdateAccess
        UpdateAccess = False

        Dim eTokenType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EPM
        ElseIf sType = "D" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EHR
        End If

        UpdateAccess = moPermissionSet.UpdatePermission(CShort(eTokenType), nPermPos)
    End Function

    ''' <summary>
    ''' Same type mapping as ViewAccess, asking the permission set for delete rights.
    ''' </summary>
    Public Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements IUserAccessToken.DeleteAccess
        DeleteAccess = False

        Dim eTokenType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EPM
        ElseIf sType = "D" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EHR
        End If

        DeleteAccess = moPermissionSet.DeletePermission(CShort(eTokenType), nPermPos)
    End Function

    ''' <summary>
    ''' Same type mapping as ViewAccess, asking the permission set for print rights.
    ''' </summary>
    Public Function PrintAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean Implements IUserAccessToken.PrintAccess
        PrintAccess = False

        Dim eTokenType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE = 0

        If sType = "T" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EPM
        ElseIf sType = "D" Then
            eTokenType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.PT_EHR
        End If

        PrintAccess = moPermissionSet.PrintPermission(CShort(eTokenType), nPermPos)
    End Function

    ''' <summary>
    ''' Allowed only if the plain add right holds and the location rules allow the item at
    ''' sLocationId. The location rules must also allow every ancestor of the item, each checked
    ''' with its own type and position.
    ''' </summary>
    Public Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements IUserAccessToken.AddAccess
        AddAccess = AddAccess(sType, nPermPos)

        If AddAccess Then
            AddAccess = moLocationOverrides.AddAccess(sType, nPermPos, sLocationId)

            If AddAccess Then
                Dim key As String = sType & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                ' The walk stops at the first ancestor the location rules deny, and the result
                ' stays False.
                Do While Not oSecItem Is Nothing And AddAccess
                    AddAccess = moLocationOverrides.AddAccess(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Same chain as the location-id AddAccess: the plain right, then the item's location rule,
    ''' then each ancestor's location rule.
    ''' </summary>
    Public Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements IUserAccessToken.UpdateAccess
        UpdateAccess = UpdateAccess(sType, nPermPos)

        If UpdateAccess Then
            UpdateAccess = moLocationOverrides.UpdateAccess(sType, nPermPos, sLocationId)

            If UpdateAccess Then
                Dim key As String = sType & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                Do While Not oSecItem Is Nothing And UpdateAccess
                    UpdateAccess = moLocationOverrides.UpdateAccess(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Same chain as the location-id AddAccess, applied to delete rights.
    ''' </summary>
    Public Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements IUserAccessToken.DeleteAccess
        DeleteAccess = DeleteAccess(sType, nPermPos)

        If DeleteAccess Then
            DeleteAccess = moLocationOverrides.DeleteAccess(sType, nPermPos, sLocationId)

            If DeleteAccess Then
                Dim key As String = sType & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                Do While Not oSecItem Is Nothing And DeleteAccess
                    DeleteAccess = moLocationOverrides.DeleteAccess(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Operations are always looked up with type "S". OperationAllowed already walks the ancestors
    ''' in the permission set. This overload then walks them again in the location rules for
    ''' sLocationId.
    ''' </summary>
    Public Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean Implements IUserAccessToken.IsOperationAllowed
        IsOperationAllowed = OperationAllowed(nPermPos)

        If IsOperationAllowed Then
            IsOperationAllowed = moLocationOverrides.OperationAllowed("S", nPermPos, sLocationId)

            If IsOperationAllowed Then
                Dim key As String = "S" & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                Do While Not oSecItem Is Nothing And IsOperationAllowed
                    IsOperationAllowed = moLocationOverrides.OperationAllowed(oSecItem.ItemType, oSecItem.PermissionPosition, sLocationId)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Same chain as the location-id AddAccess, but the location rules judge by whether the
    ''' location is a preferred one instead of by its id.
    ''' </summary>
    Public Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements IUserAccessToken.AddAccess
        AddAccess = AddAccess(sType, nPermPos)

        If AddAccess Then
            AddAccess = moLocationOverrides.AddAccess(sType, nPermPos, bPrefLocation)

            If AddAccess Then
                Dim key As String = sType & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                Do While Not oSecItem Is Nothing And AddAccess
                    AddAccess = moLocationOverrides.AddAccess(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Same chain as the preferred-flag AddAccess, applied to update rights.
    ''' </summary>
    Public Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements IUserAccessToken.UpdateAccess
        UpdateAccess = UpdateAccess(sType, nPermPos)

        If UpdateAccess Then
            UpdateAccess = moLocationOverrides.UpdateAccess(sType, nPermPos, bPrefLocation)

            If UpdateAccess Then
                Dim key As String = sType & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                Do While Not oSecItem Is Nothing And UpdateAccess
                    UpdateAccess = moLocationOverrides.UpdateAccess(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Same chain as the preferred-flag AddAccess, applied to delete rights.
    ''' </summary>
    Public Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements IUserAccessToken.DeleteAccess
        DeleteAccess = DeleteAccess(sType, nPermPos)

        If DeleteAccess Then
            DeleteAccess = moLocationOverrides.DeleteAccess(sType, nPermPos, bPrefLocation)

            If DeleteAccess Then
                Dim key As String = sType & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                Do While Not oSecItem Is Nothing And DeleteAccess
                    DeleteAccess = moLocationOverrides.DeleteAccess(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Same as the location-id IsOperationAllowed, with the location rules judging by the
    ''' preferred-location flag.
    ''' </summary>
    Public Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean Implements IUserAccessToken.IsOperationAllowed
        IsOperationAllowed = OperationAllowed(nPermPos)

        If IsOperationAllowed Then
            IsOperationAllowed = moLocationOverrides.OperationAllowed("S", nPermPos, bPrefLocation)

            If IsOperationAllowed Then
                Dim key As String = "S" & nPermPos
                Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
                Do While Not oSecItem Is Nothing And IsOperationAllowed
                    IsOperationAllowed = moLocationOverrides.OperationAllowed(oSecItem.ItemType, oSecItem.PermissionPosition, bPrefLocation)
                    oSecItem = oSecItem.ParentSecurityItem
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads the security item tree on demand when it is missing or empty, then lets the collection
    ''' decide whether the position is an operation.
    ''' </summary>
    Public Function IsOperation(ByVal nPermPos As Integer) As Boolean Implements IUserAccessToken.IsOperation
        If mcolSecurityItems Is Nothing Then
            LoadNGCSecurityItems()
        Else
            If mcolSecurityItems.Count = 0 Then LoadNGCSecurityItems()
        End If

        IsOperation = mcolSecurityItems.IsOperation(nPermPos)
    End Function

    ''' <summary>
    ''' For a non-operation position, the default False is returned. For an operation, the item and
    ''' every ancestor must be allowed by moPermissionSet, and the walk stops at the first denial.
    ''' </summary>
    Public Function OperationAllowed(ByVal nPermPos As Integer) As Boolean Implements IUserAccessToken.OperationAllowed

        If IsOperation(nPermPos) Then
            OperationAllowed = False
            OperationAllowed = moPermissionSet.OperationAllowed(nPermPos)

            Dim key As String = "S" & nPermPos
            Dim oSecItem As NGCSecurityItem = mcolSecurityItems(key).ParentSecurityItem
            Do While Not oSecItem Is Nothing And OperationAllowed
                OperationAllowed = moPermissionSet.OperationAllowed(oSecItem.PermissionPosition)
                key = "S" & oSecItem.PermissionPosition
                oSecItem = oSecItem.ParentSecurityItem
            Loop
        End If
    End Function

    ''' <summary>
    ''' Returns True once permissions are cleared and the single sign-on flag is refreshed. An
    ''' exception from either call propagates instead.
    ''' </summary>
    Public Function GetDisclaimerScreen() As Boolean
        GetDisclaimerScreen = False

        ClearPermissions()
        mbSingleSignOn = CheckSingleSignOnPref()

        GetDisclaimerScreen = True
    End Function

    ''' <summary>
    ''' Each load sits in its own Try, so a missing assembly is ignored and does not stop the loads
    ''' after it.
    ''' </summary>
    Private Sub PreLoadAssemblies()

        Try
            ' PersonLookup is in a remotable uic assembly that isn't referenced 
            ' in vb code so it won't be loaded when calls are made to "GetType" 
            ' statements in Ecommon.  Therefore it must be explicitly loaded.
            System.Reflection.Assembly.Load("GalraNo.Shared.PersonLookup")
        Catch err As Exception

        End Try

        Try
            ' Encounter is in a remotable uic assembly that isn't referenced 
            ' in vb code so it won't be loaded when calls are made to "GetType" 
            ' statements in Ecommon.  Therefore it must be explicitly loaded.
            System.Reflection.Assembly.Load("GalraNo.Shared.Encounter")
        Catch err As Exception

        End Try

        Try
            ' RCM 85232 Locations
            ' pre load the EPM library so that it gets hydrated and we can use 
            ' it in MTS stylee.  
            ' Placed in the generic components because it is called from various places
            System.Reflection.Assembly.Load("GalraNo.EPM.Components.BusinessModel")
        Catch err As Exception

        End Try

    End Sub

End Class
