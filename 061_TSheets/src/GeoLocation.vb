' Represents one point on a sphere, held in radians and degrees and range-checked on construction,
' and uses it for great-circle distances in code and for SQL searches of nearby rows. Each Find
' method calls BoundingCoordinates for a latitude/longitude rectangle around the point, turns it
' into a WHERE fragment with BoxSQL, adds the same distance formula as a Distance column through
' DistanceSQL, and runs the text with Sys.objCommonDB.OpenDataSet. Distance and radius must share
' one unit, miles with the default 3958.762 radius. A nonzero row limit adds a count query built
' from the same filters.
Imports Microsoft.VisualBasic
Imports CommonSystem
Imports System.Globalization

Public Class GeoLocation

  ' The latitude in radians
  Private radLat As Double
  ''' <summary>
  ''' Longitude in radians; the radian pair drives DistanceTo, DistanceSQL and BoundingCoordinates.
  ''' </summary>
  Private radLon As Double

  ''' <summary>
  ''' The same point in degrees, kept because BoxSQL compares the bounding corners with the table's
  ''' Latitude and Longitude columns, which the distance SQL treats as degrees by wrapping them in
  ''' RADIANS.
  ''' </summary>
  Private degLat As Double
  Private degLon As Double


  'The minimum latitude used for bounding coordinates
  Private ReadOnly MIN_LAT As Double = DegreeToRadian(-90)
  'The maximum latitude used for bounding coordinates
  Private ReadOnly MAX_LAT As Double = DegreeToRadian(90)
  'The minimum longitude used for bounding coordinates
  Private ReadOnly MIN_LON As Double = DegreeToRadian(-180)
  'The maximum longitude used for bounding coordinates
  Private ReadOnly MAX_LON As Double = DegreeToRadian(180)

  ''' <summary>
  ''' Private so outside code cannot make a point without coordinates.
  ''' </summary>
  Private Sub New()
    ' Create instance with explicit parameters
  End Sub


  ''' <summary>
  ''' Stores both forms of the point whichever unit was passed: blnAsDegrees True, the default,
  ''' reads the arguments as degrees, and False reads them as radians, as BoundingCoordinates does
  ''' for its corners. For example, New GeoLocation(45, 90) holds radLat ≈ 0.7854 and radLon ≈
  ''' 1.5708.
  ''' </summary>
  Public Sub New(ByVal Latitude As Double, ByVal Longitutde As Double, Optional ByVal blnAsDegrees As Boolean = True)
    If (blnAsDegrees) Then
      Me.radLat = Me.DegreeToRadian(Latitude)
      Me.radLon = Me.DegreeToRadian(Longitutde)
      Me.degLat = Latitude
      Me.degLon = Longitutde
    Else
      Me.radLat = Latitude
      Me.radLon = Longitutde
      Me.degLat = Me.RadianToDegree(Latitude)
      Me.degLon = Me.RadianToDegree(Longitutde)
    End If

    ' Runs last so the check sees the radian values just set; the limit fields are already filled
    ' because field initializers run before the constructor body.
    Me.checkBounds()
  End Sub

  ''' <summary>
  ''' Converts degrees into radians
  ''' </summary>
  ''' <param name="degrees">Input in degrees</param>
  ''' <returns>Angle in radians</returns>
  Private Function DegreeToRadian(ByVal degrees As Double) As Double
    Return Math.PI * degrees / 180.0
  End Function

  ''' <summary>
  ''' Converts radians into degrees
  ''' </summary>
  ''' <param name="radians">Input in radians</param>
  ''' <returns>Angle in degrees</returns>
  Private Function RadianToDegree(ByVal radians As Double) As Double
    Return 180.0 * radians / Math.PI
  End Function

  ''' <summary>
  ''' Validates the given point, which must lie in the range
  ''' -Pi/2 &lt;= lat &lt;= Pi/2 and -Pi &lt;= lon &lt;= Pi.
  ''' </summary>
  ''' <exception cref="ArgumentException">Thrown when the point is out of range.</exception>
  Private Sub checkBounds()
    ' The limits are inclusive, so a latitude of exactly 90 degrees or a longitude of exactly -180
    ' passes, while 90.0001 degrees throws.
    If Me.radLat < MIN_LAT OrElse Me.radLat > MAX_LAT OrElse
       Me.radLon < MIN_LON OrElse Me.radLon > MAX_LON Then
      Throw New ArgumentException()
    End If
  End Sub

  ''' <summary>
  ''' Computes the great circle distance between this location and
  ''' the given location which is the shortest distance between those
  ''' two points along the surface of a sphere.  This uses the
  ''' Spherical Law of Cosines.
  ''' </summary>
  ''' <param name="location">The other location</param>
  ''' <param name="radius">The radius of the sphere (miles by default)</param>
  ''' <returns>Returns the distance in miles.</returns>
  Public Function DistanceTo(ByVal location As GeoLocation, Optional ByVal radius As Double = 3958.762) As Double
    ' Spherical Law of Cosines on the radian fields. Example: from (0, 0) to (0, 1) in degrees the
    ' value is Cos(1°) ≈ 0.99985, whose arc cosine is 0.017453 radians, times 3958.762 ≈ 69.09
    ' miles.
    Dim acosValue As Double = Math.Sin(Me.radLat) * Math.Sin(location.radLat) + Math.Cos(Me.radLat) * Math.Cos(location.radLat) * Math.Cos(Me.radLon - location.radLon)

    ' Rounding can push the value slightly past 1 for the same or nearly the same point, and
    ' Math.Acos returns NaN outside -1 to 1, so the clamp turns that case into a distance of 0.
    Return Math.Acos(Math.Min(1.0, Math.Max(-1.0, acosValue))) * radius
  End Function

  ' The DistanceTo formula in SQL, its ACOS argument held within -1 to 1, numbers written invariantly.
  Private Function DistanceSQL(ByVal radius As Double) As String
    ' {0} and {1} are this point's radians; the table's degree columns go through RADIANS so both
    ' sides of the formula use one unit.
    Dim l_strCos As String = String.Format(CultureInfo.InvariantCulture, "SIN({0}) * SIN(RADIANS(Latitude)) + COS({0}) * COS(RADIANS(Latitude)) * COS(RADIANS(Longitude) - {1})", Me.radLat, Me.radLon)
    ' The leading comma lets the text follow the select list directly, and the Distance alias,
    ' rounded to two decimals, is what each Find method orders by.
    Return String.Format(CultureInfo.InvariantCulture, " ,ROUND((ACOS(CASE WHEN {0} > 1 THEN 1 WHEN {0} < -1 THEN -1 ELSE {0} END) * {1}), 2)  as Distance ", l_strCos, radius)
  End Function

  ' The bounding box condition; a box across the 180th meridian (minimum longitude above maximum) takes either side.
  Private Function BoxSQL(ByVal l_objBB As GeoLocation()) As String
    Dim l_strBBFormat As String = " AND ((Latitude >= {0} AND Latitude <= {1}) AND (Longitude >= {2} AND Longitude <= {3})) "
    ' Example: a point at longitude 179.5 degrees with a 1 degree reach gives corners 178.5 and
    ' -179.5, so the OR form keeps Longitude >= 178.5 or <= -179.5.
    If l_objBB(0).degLon > l_objBB(1).degLon Then
      l_strBBFormat = " AND ((Latitude >= {0} AND Latitude <= {1}) AND (Longitude >= {2} OR Longitude <= {3})) "
    End If
    ' Index 0 holds the minimum corner and index 1 the maximum, as BoundingCoordinates returns
    ' them, and the values are written in degrees.
    Return String.Format(CultureInfo.InvariantCulture, l_strBBFormat, l_objBB(0).degLat, l_objBB(1).degLat, l_objBB(0).degLon, l_objBB(1).degLon)
  End Function
  ''' <summary>
  ''' Computes the bounding coordinates all points on the surface
  ''' of a sphere that have a great circle distance to the point represented
  ''' by this GeoLocation instance that is less than or equal to the distance
  ''' argument.
  ''' </summary>
  ''' <param name="distance">The distance from the point represented by this
  ''' GeoLocation instance.  Must be measured in the same unit as the radius
  ''' argument (which is miles by default).</param>
  ''' <param name="radius">[Optional] The radius of the sphere (miles by default)
  ''' </param>
  ''' <returns>The bounding coordinates.</returns>
  Public Function BoundingCoordinates(ByVal distance As Double, Optional ByVal radius As Double = 3958.762) As GeoLocation()
    ' A negative distance or radius is rejected with a bare ArgumentException before any
    ' arithmetic.
    If radius < 0 OrElse distance < 0 Then
      Throw New ArgumentException()
    End If

    ' Angular distance in radians: 69.09 miles over the default 3958.762 radius gives about
    ' 0.017453, which is 1 degree.
    Dim radDist As Double = distance / radius

    Dim minLat As Double = Me.radLat - radDist
    Dim maxLat As Double = Me.radLat + radDist

    Dim minLon As Double
    Dim maxLon As Double
    Dim deltaLon As Double

    ' This branch runs only when both latitude ends stay strictly inside the poles, which keeps
    ' Cos(radLat) above zero and the Asin argument below 1.
    If minLat > MIN_LAT AndAlso maxLat < MAX_LAT Then
      ' The longitude half-width widens with latitude: at 60 degrees with a 1 degree reach,
      ' Sin(0.017453) / Cos(60°) ≈ 0.034905, and its arc sine ≈ 0.034912 radians, about 2 degrees
      ' each side.
      deltaLon = Math.Asin(Math.Sin(radDist) / Math.Cos(Me.radLat))
      minLon = Me.radLon - deltaLon
      ' Wraps past the 180th meridian: a center at -179.5 degrees minus 1 degree gives -180.5,
      ' shifted by 2π to 179.5, which leaves the minimum above the maximum for BoxSQL to detect.
      If minLon < MIN_LON Then
        minLon += 2.0 * Math.PI
      End If
      maxLon = Me.radLon + deltaLon
      ' The mirror case: 179.5 plus 1 degree gives 180.5, shifted to -179.5.
      If maxLon > MAX_LON Then
        maxLon -= 2.0 * Math.PI
      End If
    Else
      ' A pole is within the distance
      minLat = Math.Max(minLat, MIN_LAT)
      maxLat = Math.Min(maxLat, MAX_LAT)
      ' With a pole inside the circle every longitude can be reached, so the box spans the full
      ' -180 to 180 range.
      minLon = MIN_LON
      maxLon = MAX_LON
    End If

    ' Corners are built from radians with blnAsDegrees False, so each passes through checkBounds
    ' and also gets its degree values for BoxSQL; after the wrapping and clamping above they stay
    ' in range.
    Return (New GeoLocation() {New GeoLocation(minLat, minLon, False), New GeoLocation(maxLat, maxLon, False)})
  End Function

  ''' <summary>
  ''' Finds the incomplete, unassigned activities within the given distance in one SQL query.
  ''' </summary>
  Public Function FindUnassignedActivitiesWithinDistance(ByRef Sys As clsSystem, ByVal distance As Double, Optional ByVal activityType As String = "", Optional ByVal activityStartDate As String = "", Optional ByVal intTopNRecords As Integer = 0, Optional ByVal radius As Double = 3958.762) As DataSet
    ' The rectangle comes first; the SQL below filters rows by it and reports the exact
    ' great-circle figure only as the Distance column.
    Dim l_objBB As GeoLocation() = Me.BoundingCoordinates(distance, radius)

    Dim l_sbSelect As System.Text.StringBuilder, l_sbSelectFormula As String
    Dim l_sbSQL As System.Text.StringBuilder
    Dim l_dsSearchActivity As DataSet
    Dim l_strWhere As String
    Dim l_strBB As String
    Dim l_sbSelectCount As System.Text.StringBuilder

    ' {0} takes either nothing or TOP(n); DisplayName, Latitude and Longitude carry no table
    ' alias, so one template and one DistanceSQL string serve both halves of the UNION.
    Dim l_strSelect = " SELECT {0} RA.ActivityID, RA.ActivityType, RA.StartDateTime, convert(varchar, RA.StartDateTime, 101) as StartDate, " &
      "convert(varchar, RA.EndDateTime, 101) as EndDate, RA.StartTime, RA.EndTime, RA.[Description], RA.[Location], RA.ContactID, RA.AssociateID, " &
      "DisplayName, Latitude, Longitude "

    l_sbSelectFormula = DistanceSQL(radius)

    l_strBB = BoxSQL(l_objBB)

    l_strWhere = String.Empty
    ' Each optional filter begins with AND so it can follow the fixed WHERE condition; the date
    ' string goes through CDate, which throws for text it cannot parse as a date.
    If Not String.IsNullOrEmpty(activityStartDate) Then
      l_strWhere &= " AND "
      l_strWhere &= "RA.StartDate = " & Utility.SQLDate(Sys.DBType, CDate(activityStartDate), Nothing)
    End If
    ' An empty or Nothing type adds no condition, so all activity types match.
    If Not String.IsNullOrEmpty(activityType) Then
      l_strWhere &= " AND "
      l_strWhere &= "RA.ACTIVITYTYPE = '" & ResultsCommon.sqlEncode(activityType) & "'"
    End If

    l_sbSelectCount = New System.Text.StringBuilder()
    l_sbSelect = New System.Text.StringBuilder()

    ' Zero means no row limit; any other value adds TOP(n) and a count query built from the same
    ' filters.
    If intTopNRecords = 0 Then
      l_sbSelect.AppendFormat(l_strSelect, String.Empty)
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
      ' First half: incomplete, unassigned activities (AssignedTo null or empty) tied to a
      ' geocoded contact and having no associate, where an AssociateID of 0 counts as none.
      l_sbSelect.Append(" WHERE(RA.Completed = 'N' AND (RA.AssignedTo is null OR RA.AssignedTo = '') AND RC.GeocodeStatusID = 1 And (RA.AssociateID = 0 Or RA.AssociateID Is null)) ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      l_sbSelect.Append(" UNION ")

      l_sbSelect.AppendFormat(l_strSelect, String.Empty)
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
      ' Second half: the same incomplete, unassigned activities, found through a geocoded
      ' associate instead.
      l_sbSelect.Append(" WHERE (RA.Completed = 'N' AND (RA.AssignedTo is null OR RA.AssignedTo = '') AND RCA.GeocodeStatusID = 1) ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      ' This ORDER BY follows the UNION, so it sorts the combined rows, nearest first, then by
      ' name and start.
      l_sbSelect.Append(" Order By Distance, DisplayName, StartDateTime ")
    Else
      ' TOP(n) is written into each half separately, so the union can return up to twice n rows.
      l_sbSelect.AppendFormat(l_strSelect, String.Format("TOP({0})", intTopNRecords))
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
      l_sbSelect.Append(" WHERE(RA.Completed = 'N' AND (RA.AssignedTo is null OR RA.AssignedTo = '') AND RC.GeocodeStatusID = 1 And (RA.AssociateID = 0 Or RA.AssociateID Is null)) ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      l_sbSelect.Append(" UNION ")

      l_sbSelect.AppendFormat(l_strSelect, String.Format("TOP({0})", intTopNRecords))
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
      l_sbSelect.Append(" WHERE (RA.Completed = 'N' AND (RA.AssignedTo is null OR RA.AssignedTo = '') AND RCA.GeocodeStatusID = 1) ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      l_sbSelect.Append(" Order By Distance, DisplayName, StartDateTime ")

      ' Get the total count of the search.
      l_sbSelectCount.Append(" SELECT Count(RA.ActivityID) as Count ")
      l_sbSelectCount.Append(" FROM Results_Activities RA ")
      l_sbSelectCount.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
      l_sbSelectCount.Append(" WHERE(RA.Completed = 'N' AND (RA.AssignedTo is null OR RA.AssignedTo = '') AND RC.GeocodeStatusID = 1 AND (RA.AssociateID = 0 Or RA.AssociateID Is null)) ")
      l_sbSelectCount.Append(l_strWhere)
      l_sbSelectCount.Append(l_strBB)

      ' Associate-linked activities are counted by a second statement of their own rather than
      ' being added to the first count.
      l_sbSelectCount.Append(" SELECT Count(RA.ActivityID) as Count ")
      l_sbSelectCount.Append(" FROM Results_Activities RA ")
      l_sbSelectCount.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
      l_sbSelectCount.Append(" WHERE (RA.Completed = 'N' AND (RA.AssignedTo is null OR RA.AssignedTo = '') AND RCA.GeocodeStatusID = 1) ")
      l_sbSelectCount.Append(l_strWhere)
      l_sbSelectCount.Append(l_strBB)
    End If

    l_sbSQL = New System.Text.StringBuilder()
    l_sbSQL.Append(l_sbSelect)
    ' With no TOP value the count builder is empty, so the SQL holds only the search query.
    l_sbSQL.Append(l_sbSelectCount)

    l_dsSearchActivity = New DataSet()
    Sys.objCommonDB.OpenDataSet(l_sbSQL.ToString(), l_dsSearchActivity, "Activity")
    Return l_dsSearchActivity
  End Function

  ''' <summary>
  ''' Finds geocoded contacts inside the bounding rectangle, optionally limited to one contact type,
  ''' with each row's count of activities whose status is PROGRESS; the flow matches
  ''' FindUnassignedActivitiesWithinDistance, but with a single table and no UNION.
  ''' </summary>
  Public Function FindContactsWithinDistance(ByRef Sys As clsSystem, ByVal distance As Double, Optional ByVal contactType As String = "", Optional ByVal intTopNRecords As Integer = 0, Optional ByVal radius As Double = 3958.762) As DataSet
    Dim l_objBB As GeoLocation() = Me.BoundingCoordinates(distance, radius)

    Dim l_sbSelect As System.Text.StringBuilder, l_sbSelectFormula As String
    Dim l_sbSQL As System.Text.StringBuilder
    Dim l_dsSearchContacts As DataSet
    Dim l_strWhere As String
    Dim l_strBB As String
    Dim l_sbSelectCount As System.Text.StringBuilder

    Dim l_strSelect = " SELECT {0} RC.ContactID, RC.LastName, RC.FirstName, RC.DisplayName, RC.CompanyName, RC.AddressLine1, RC.AddressLine2, " &
      "RC.CityStateZip, RC.Country, RC.PhoneWork, RC.Email, Latitude, Longitude, (Select Count(*) From Results_Activities Where ContactID = RC.ContactID And ActivityStatus = 'PROGRESS') As ActivityProgressCount "

    l_sbSelectFormula = DistanceSQL(radius)

    l_strBB = BoxSQL(l_objBB)

    l_strWhere = String.Empty
    If Not String.IsNullOrEmpty(contactType) Then
      l_strWhere &= " AND "
      l_strWhere &= "RC.ContactType = '" & ResultsCommon.sqlEncode(contactType) & "'"
    End If

    l_sbSelectCount = New System.Text.StringBuilder()
    l_sbSelect = New System.Text.StringBuilder()

    ' Zero means no row limit; otherwise TOP(n) limits the rows and a single count over the same
    ' filters is appended.
    If intTopNRecords = 0 Then
      l_sbSelect.AppendFormat(l_strSelect, String.Empty)
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Contacts RC ")
      l_sbSelect.Append(" WHERE RC.GeocodeStatusID = 1 ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)
      l_sbSelect.Append(" Order By Distance, DisplayName ")
    Else
      l_sbSelect.AppendFormat(l_strSelect, String.Format("TOP({0})", intTopNRecords))
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Contacts RC ")
      l_sbSelect.Append(" WHERE RC.GeocodeStatusID = 1 ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)
      l_sbSelect.Append(" Order By Distance, DisplayName ")

      ' Get the total count of the search.
      l_sbSelectCount.Append(" SELECT Count(RC.ContactID) as Count ")
      l_sbSelectCount.Append(" FROM Results_Contacts RC ")
      l_sbSelectCount.Append(" WHERE RC.GeocodeStatusID = 1 ")
      l_sbSelectCount.Append(l_strWhere)
      l_sbSelectCount.Append(l_strBB)
    End If

    l_sbSQL = New System.Text.StringBuilder()
    l_sbSQL.Append(l_sbSelect)
    l_sbSQL.Append(l_sbSelectCount)

    l_dsSearchContacts = New DataSet()
    Sys.objCommonDB.OpenDataSet(l_sbSQL.ToString(), l_dsSearchContacts, "Contacts")
    Return l_dsSearchContacts
  End Function

  ''' <summary>
  ''' Same search as FindContactsWithinDistance, run against the associate table and filtered by
  ''' associate type; the progress count matches activities by AssociateID.
  ''' </summary>
  Public Function FindAssociatesWithinDistance(ByRef Sys As clsSystem, ByVal distance As Double, Optional ByVal associateType As String = "", Optional ByVal intTopNRecords As Integer = 0, Optional ByVal radius As Double = 3958.762) As DataSet
    Dim l_objBB As GeoLocation() = Me.BoundingCoordinates(distance, radius)

    Dim l_sbSelect As System.Text.StringBuilder, l_sbSelectFormula As String
    Dim l_sbSQL As System.Text.StringBuilder
    Dim l_dsSearchAssociates As DataSet
    Dim l_strWhere As String
    Dim l_strBB As String
    Dim l_sbSelectCount As System.Text.StringBuilder

    Dim l_strSelect = " SELECT {0} RCA.AssociateID, RCA.LastName, RCA.FirstName, RCA.DisplayName, RCA.CompanyName, RCA.AddressLine1, RCA.AddressLine2, " &
      "RCA.CityStateZip, RCA.Country, RCA.PhoneWork, RCA.Email, Latitude, Longitude, (Select Count(*) From Results_Activities Where AssociateID = RCA.AssociateID And ActivityStatus = 'PROGRESS') As ActivityProgressCount "

    l_sbSelectFormula = DistanceSQL(radius)

    l_strBB = BoxSQL(l_objBB)

    l_strWhere = String.Empty
    If Not String.IsNullOrEmpty(associateType) Then
      l_strWhere &= " AND "
      l_strWhere &= "RCA.AssociateType = '" & ResultsCommon.sqlEncode(associateType) & "'"
    End If

    l_sbSelectCount = New System.Text.StringBuilder()
    l_sbSelect = New System.Text.StringBuilder()

    If intTopNRecords = 0 Then
      l_sbSelect.AppendFormat(l_strSelect, String.Empty)
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_ContactAssociates RCA ")
      l_sbSelect.Append(" WHERE RCA.GeocodeStatusID = 1 ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)
      l_sbSelect.Append(" Order By Distance, DisplayName ")
    Else
      l_sbSelect.AppendFormat(l_strSelect, String.Format("TOP({0})", intTopNRecords))
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_ContactAssociates RCA ")
      l_sbSelect.Append(" WHERE RCA.GeocodeStatusID = 1 ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)
      l_sbSelect.Append(" Order By Distance, DisplayName ")

      ' Get the total count of the search.
      l_sbSelectCount.Append(" SELECT Count(RCA.AssociateID) as Count ")
      l_sbSelectCount.Append(" FROM Results_ContactAssociates RCA ")
      l_sbSelectCount.Append(" WHERE RCA.GeocodeStatusID = 1 ")
      l_sbSelectCount.Append(l_strWhere)
      l_sbSelectCount.Append(l_strBB)
    End If

    l_sbSQL = New System.Text.StringBuilder()
    l_sbSQL.Append(l_sbSelect)
    l_sbSQL.Append(l_sbSelectCount)

    l_dsSearchAssociates = New DataSet()
    Sys.objCommonDB.OpenDataSet(l_sbSQL.ToString(), l_dsSearchAssociates, "Associates")
    Return l_dsSearchAssociates
  End Function

  ''' <summary>
  ''' Like FindUnassignedActivitiesWithinDistance but without the completion and assignment
  ''' conditions or a date filter, so any activity of a geocoded contact or associate inside the
  ''' rectangle is returned.
  ''' </summary>
  Public Function FindActivitiesWithinDistance(ByRef Sys As clsSystem, ByVal distance As Double, Optional ByVal activityType As String = "", Optional ByVal intTopNRecords As Integer = 0, Optional ByVal radius As Double = 3958.762) As DataSet
    Dim l_objBB As GeoLocation() = Me.BoundingCoordinates(distance, radius)

    Dim l_sbSelect As System.Text.StringBuilder, l_sbSelectFormula As String
    Dim l_sbSQL As System.Text.StringBuilder
    Dim l_dsSearchActivity As DataSet
    Dim l_strWhere As String
    Dim l_strBB As String
    Dim l_sbSelectCount As System.Text.StringBuilder

    Dim l_strSelect = " SELECT {0} RA.ActivityID, RA.ActivityType, RA.StartDateTime, convert(varchar, RA.StartDateTime, 101) as StartDate, " &
      "convert(varchar, RA.EndDateTime, 101) as EndDate, RA.StartTime, RA.EndTime, RA.[Description], RA.[Location], RA.ContactID, RA.AssociateID, " &
      "DisplayName, Latitude, Longitude "

    l_sbSelectFormula = DistanceSQL(radius)

    l_strBB = BoxSQL(l_objBB)

    l_strWhere = String.Empty
    If Not String.IsNullOrEmpty(activityType) Then
      l_strWhere &= " AND "
      l_strWhere &= "RA.ACTIVITYTYPE = '" & ResultsCommon.sqlEncode(activityType) & "'"
    End If

    l_sbSelectCount = New System.Text.StringBuilder()
    l_sbSelect = New System.Text.StringBuilder()

    If intTopNRecords = 0 Then
      l_sbSelect.AppendFormat(l_strSelect, String.Empty)
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
      ' Contact-linked half: only activities with no associate (AssociateID 0 or null), so those
      ' found through an associate come from the second half.
      l_sbSelect.Append(" WHERE RC.GeocodeStatusID = 1 And (RA.AssociateID = 0 Or RA.AssociateID Is null) ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      l_sbSelect.Append(" UNION ")

      l_sbSelect.AppendFormat(l_strSelect, String.Empty)
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
      l_sbSelect.Append(" WHERE RCA.GeocodeStatusID = 1 ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      ' Sorted by distance and name only; there is no start-time key here.
      l_sbSelect.Append(" Order By Distance, DisplayName ")
    Else
      l_sbSelect.AppendFormat(l_strSelect, String.Format("TOP({0})", intTopNRecords))
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
      l_sbSelect.Append(" WHERE RC.GeocodeStatusID = 1 And (RA.AssociateID = 0 Or RA.AssociateID Is null) ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      l_sbSelect.Append(" UNION ")

      l_sbSelect.AppendFormat(l_strSelect, String.Format("TOP({0})", intTopNRecords))
      l_sbSelect.Append(l_sbSelectFormula)
      l_sbSelect.Append(" FROM Results_Activities RA ")
      l_sbSelect.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
      l_sbSelect.Append(" WHERE RCA.GeocodeStatusID = 1 ")
      l_sbSelect.Append(l_strWhere)
      l_sbSelect.Append(l_strBB)

      l_sbSelect.Append(" Order By Distance, DisplayName ")

      ' Get the total count of the search.
      l_sbSelectCount.Append(" SELECT Count(RA.ActivityID) as Count ")
      l_sbSelectCount.Append(" FROM Results_Activities RA ")
      l_sbSelectCount.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
      l_sbSelectCount.Append(" WHERE RC.GeocodeStatusID = 1 AND (RA.AssociateID = 0 Or RA.AssociateID Is null) ")
      l_sbSelectCount.Append(l_strWhere)
      l_sbSelectCount.Append(l_strBB)

      l_sbSelectCount.Append(" SELECT Count(RA.ActivityID) as Count ")
      l_sbSelectCount.Append(" FROM Results_Activities RA ")
      l_sbSelectCount.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
      l_sbSelectCount.Append(" WHERE RCA.GeocodeStatusID = 1 ")
      l_sbSelectCount.Append(l_strWhere)
      l_sbSelectCount.Append(l_strBB)
    End If

    l_sbSQL = New System.Text.StringBuilder()
    l_sbSQL.Append(l_sbSelect)
    l_sbSQL.Append(l_sbSelectCount)

    l_dsSearchActivity = New DataSet()
    Sys.objCommonDB.OpenDataSet(l_sbSQL.ToString(), l_dsSearchActivity, "Activity")
    Return l_dsSearchActivity
  End Function
End Class
