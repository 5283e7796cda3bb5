' Keeps the program's settings in a Jet (.mdb) database that is reached through one shared ADO
' connection, SysDB. The database has three tables: PARAMETERSS holds named entries grouped by a
' CATEGORY string, PREFS is used as a single row of preference columns, and MAPS holds one row per
' map file. CreateSysDB builds a new file and OpenSysDB opens one and adds any columns it lacks;
' every other method needs SysDB open first. Each accessor opens its own static recordset, reads
' or changes the current row, and closes it before returning. Private lookup functions turn enum
' values into category strings or column names, and the getters substitute fixed defaults where a
' stored value is null.
Imports ADODB

Partial Public Class SysDBB

  ''' <summary>
  ''' Each value names a PARAMETERSS category, and GET_PARA_NAME turns it into the CATEGORY string
  ''' stored in the table.
  ''' </summary>
  Public Enum PARA_TYPE
    SPECIES = 0
    BEHAVIORS
    DIRECTION
    CONTACT_TYPE
    VISUAL_AID
    CONVERSION_FACTOR
    ENVIRONMENTAL
    OUTPUT_IP
    OUTPUT_COM
    EFFORT_STATUS
    OBSERVERS
    OBS_EYEHEIGHT
    OBSERVER_LOCATION
    SPECIES_COLOR
    ISHMAEL_IP
    CALL_TYPE
  End Enum

  ''' <summary>
  ''' Picks one of the eight Yes/No SEND_* columns of a PARAMETERSS row for GET_BOOLEAN_PARA and
  ''' SET_BOOLEAN_PARA; SEND_ENVIRONMENTAL is stored in the column SEND_ENV.
  ''' </summary>
  Public Enum PARA_TYPE_BOOLEAN
    SEND_ACOUSTICS = 0
    SEND_VISUAL
    SEND_EFFORT
    SEND_ENVIRONMENTAL
    SEND_COMMENT
    SEND_CHAT
    SEND_ESTPOS
    SEND_GPS

  End Enum

  ''' <summary>
  ''' Boolean preferences in the PREFS row. Pref_FieldName_BOOLEAN stores BOTH_COLOR in the column
  ''' DO_BOTH_COLOR and AVG_HEAD in AVG_HEAD_METHOD, so BOTH_COLOR here is separate from the integer
  ''' BOTH_COLOR column.
  ''' </summary>
  Public Enum PREFS_TYPE_BOOLEAN
    SHIP_LOG = 0
    MAP_MOVEABLE
    SHOW_ARRAY
    REFRACTION
    AUTO_OUTPUT
    SYNC_TIME
    ACOUSTIC_LINES
    AUTOTRACK
    BOTH_COLOR
    START_GPS
    AVG_HEAD
  End Enum

  ''' <summary>
  ''' Integer preferences in the PREFS row; POINT_SIZE is stored in the column PT_SIZE, and
  ''' BOTH_COLOR here is the integer column, not the Boolean DO_BOTH_COLOR.
  ''' </summary>
  Public Enum PREFS_TYPE_INTEGER
    MAP_BACKGROUND = 0
    AVG_HEADING
    SHIP_LOG_TIME
    KESTREL_PORT
    LINE_TIME
    POINT_SIZE
    BOTH_COLOR
  End Enum

  ''' <summary>
  ''' Single-precision preferences in PREFS, each stored in a column of the same name;
  ''' Get_PREFS_SINGLE supplies a default for each one when its column is null.
  ''' </summary>
  Public Enum PREFS_TYPE_SINGLE
    CONTACT_DISTANCE = 0
    ARRAY_DISTANCE
    MAP_SCALE
    SHIP_HEIGHT
    SHIP_PLOT_MS
  End Enum
  ''' <summary>
  ''' Text preferences in PREFS, each stored in a column of the same name; Get_PREFS_STRING returns
  ''' "8000" for an unset SERVER_PORT and an empty string for any other unset value.
  ''' </summary>
  Public Enum PREFS_TYPE_STRING
    ISHMAEL_PORT = 0
    GPS_PORT
    DATAFILE
    ENV_TIME
    SERVER_PORT
  End Enum

  ''' <summary>
  ''' Shared by every method of the class. It stays closed until OpenSysDB runs, so no accessor may
  ''' be called before that.
  ''' </summary>
  Public SysDB As New ADODB.Connection
  ''' <summary>
  ''' Only checks that the file exists; it neither opens the file nor looks at its tables.
  ''' </summary>
  Public Function DoesSysExist(ByVal inLocation As String) As Boolean
    DoesSysExist = System.IO.File.Exists(inLocation)
  End Function

  ''' <summary>
  ''' Opens the file with the Jet 4.0 OLE DB provider and then adds any missing columns, so a file
  ''' made with an older set of columns can still serve every accessor below.
  ''' </summary>
  Public Function OpenSysDB(ByVal inLocation As String)
    SysDB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & inLocation)
    ' CheckSysFields has to come after Open because it queries and alters the tables through
    ' SysDB.
    CheckSysFields()
  End Function

  Public Function CloseSysDB()
    ' Errors are ignored, so closing a connection that was never opened, or is already closed,
    ' does not raise to the caller.
    On Error Resume Next
    SysDB.Close()
  End Function

  ''' <summary>
  ''' Creates a new database file holding the three empty tables. It does not open SysDB, so
  ''' OpenSysDB must be called afterwards before any accessor is used.
  ''' </summary>
  Public Function CreateSysDB(ByVal inFile As String)
    Dim cat As New ADOX.Catalog
    Dim tbl As New ADOX.Table
    Dim tbl2 As New ADOX.Table
    Dim tbl3 As New ADOX.Table

    'CREATE DATABASE 
    cat.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & inFile)

    ' PREFS has no key and is used as a single-row table. Every column that is not Boolean is made
    ' nullable, which lets the getters insert a blank row and fall back to their defaults.
    With tbl2
      .Name = "PREFS"
      .Columns.Append("DATAFILE", ADOX.DataTypeEnum.adVarWChar, 0)
      .Columns.Append("MAP_SCALE", ADOX.DataTypeEnum.adSingle, 0)
      .Columns.Append("MAP_MOVEABLE", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("MAP_BACKGROUND", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("GPS_PORT", ADOX.DataTypeEnum.adVarWChar, 0)
      .Columns.Append("SHIP_LOG", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SHIP_LOG_TIME", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("SHOW_ARRAY", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("ARRAY_DISTANCE", ADOX.DataTypeEnum.adSingle, 0)
      .Columns.Append("CONTACT_DISTANCE", ADOX.DataTypeEnum.adSingle, 0)
      .Columns.Append("ISHMAEL_PORT", ADOX.DataTypeEnum.adVarWChar, 0)
      .Columns.Append("AVG_HEADING", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("SHIP_HEIGHT", ADOX.DataTypeEnum.adSingle, 0)
      .Columns.Append("SHIP_PLOT_MS", ADOX.DataTypeEnum.adSingle, 0)
      .Columns.Append("REFRACTION", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("AUTO_OUTPUT", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SYNC_TIME", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("ENV_TIME", ADOX.DataTypeEnum.adVarWChar, 0)
      .Columns.Append("KESTREL_PORT", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("SERVER_PORT", ADOX.DataTypeEnum.adVarWChar, 0)
      .Columns.Append("ACOUSTIC_LINES", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("START_GPS", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("AVG_HEAD_METHOD", ADOX.DataTypeEnum.adBoolean, 0)

      ' Only the columns listed here accept null; the Boolean columns are left without this
      ' attribute.
      .Columns("DATAFILE").Attributes = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("SHIP_PLOT_MS").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("MAP_SCALE").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("SHIP_LOG_TIME").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("GPS_PORT").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("ARRAY_DISTANCE").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("ISHMAEL_PORT").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("AVG_HEADING").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("CONTACT_DISTANCE").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("MAP_BACKGROUND").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("SHIP_HEIGHT").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("ENV_TIME").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("KESTREL_PORT").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("SERVER_PORT").Attributes() = ADOX.ColumnAttributesEnum.adColNullable

      ' These five columns are also listed in CheckSysFields, so an older file gains them when it
      ' is opened.
      .Columns.Append("LINE_TIME", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("PT_SIZE", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("DO_BOTH_COLOR", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("BOTH_COLOR", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("AUTOTRACK", ADOX.DataTypeEnum.adBoolean, 0)

      .Columns("BOTH_COLOR").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("LINE_TIME").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("PT_SIZE").Attributes() = ADOX.ColumnAttributesEnum.adColNullable

    End With

    ' MAPS holds one row per map. Only MAP_LOCATIONS, LABEL_FEATURE and COLOR_SCHEME accept null,
    ' and the getters read the last two back as -1 when they are null.
    With tbl
      .Name = "MAPS"
      .Columns.Append("MAP_LOCATIONS", ADOX.DataTypeEnum.adLongVarWChar, 0)
      .Columns.Append("MAP_SELECTED", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("LINE_COLOR", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("FILL_COLOR", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("LABEL_FEATURE", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("COLOR_SCHEME", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("START_COLOR", ADOX.DataTypeEnum.adInteger, 0)
      .Columns.Append("END_COLOR", ADOX.DataTypeEnum.adInteger, 0)

      .Columns("MAP_LOCATIONS").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("LABEL_FEATURE").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
      .Columns("COLOR_SCHEME").Attributes() = ADOX.ColumnAttributesEnum.adColNullable
    End With

    ' Add_PARAMETERS keeps each CATEGORY plus NAME pair unique. SINGLE_PARA is the only nullable
    ' column here, so CATEGORY and NAME must be set on every insert.
    With tbl3
      .Name = "PARAMETERSS"
      .Columns.Append("CATEGORY", ADOX.DataTypeEnum.adVarWChar, 0)
      .Columns.Append("NAME", ADOX.DataTypeEnum.adVarWChar, 0)
      .Columns.Append("SINGLE_PARA", ADOX.DataTypeEnum.adSingle, 0)
      .Columns.Append("SEND_ACOUSTICS", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SEND_VISUAL", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SEND_ENV", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SEND_EFFORT", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SEND_COMMENT", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SEND_CHAT", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SEND_ESTPOS", ADOX.DataTypeEnum.adBoolean, 0)
      .Columns.Append("SEND_GPS", ADOX.DataTypeEnum.adBoolean, 0)

      .Columns("SINGLE_PARA").Attributes() = ADOX.ColumnAttributesEnum.adColNullable

    End With

    ' The tables are written into the file only when appended to the catalog, so all their columns
    ' and attributes must be set before these calls.
    cat.Tables.Append(tbl3)
    cat.Tables.Append(tbl2)
    cat.Tables.Append(tbl)

    ' Releases the catalog reference; the created file stays on disk.
    cat = Nothing

  End Function

  ''' <summary>
  ''' Doubles each apostrophe so that a name can sit inside a single-quoted SQL literal; for
  ''' example, it's becomes it''s.
  ''' </summary>
  Private Function SQL_TEXT(ByVal inText As String) As String
    Return Replace(inText, "'", "''")
  End Function

  ''' <summary>
  ''' Returns the CATEGORY string for a PARA_TYPE value. An unmapped value gives an empty string,
  ''' and every caller then skips its query and does nothing.
  ''' </summary>
  Private Function GET_PARA_NAME(ByVal PARAM As PARA_TYPE) As String
    Dim GET_PARA_NAMEVal As String
    Select Case PARAM
      Case PARA_TYPE.SPECIES
        GET_PARA_NAMEVal = "SPECIES"
      Case PARA_TYPE.DIRECTION
        GET_PARA_NAMEVal = "DIRECTION"
      Case PARA_TYPE.BEHAVIORS
        GET_PARA_NAMEVal = "BEHAVIORS"
      Case PARA_TYPE.CONTACT_TYPE
        GET_PARA_NAMEVal = "CONTACT_TYPE"
      Case PARA_TYPE.VISUAL_AID
        GET_PARA_NAMEVal = "VISUAL_AID"
      ' CONVERSION_FACTOR resolves to the VISUAL_AID category and OBS_EYEHEIGHT below resolves to
      ' OBSERVERS, so calls made with them address the same rows as VISUAL_AID and OBSERVERS.
      Case PARA_TYPE.CONVERSION_FACTOR
        GET_PARA_NAMEVal = "VISUAL_AID"
      Case PARA_TYPE.ENVIRONMENTAL
        GET_PARA_NAMEVal = "ENVIRONMENTAL"
      Case PARA_TYPE.OUTPUT_IP
        GET_PARA_NAMEVal = "OUTPUT_IP"
      Case PARA_TYPE.OUTPUT_COM
        GET_PARA_NAMEVal = "OUTPUT_COM"
      Case PARA_TYPE.EFFORT_STATUS
        GET_PARA_NAMEVal = "EFFORT_STATUS"
      Case PARA_TYPE.OBSERVERS
        GET_PARA_NAMEVal = "OBSERVERS"
      Case PARA_TYPE.OBS_EYEHEIGHT
        GET_PARA_NAMEVal = "OBSERVERS"
      Case PARA_TYPE.OBSERVER_LOCATION
        GET_PARA_NAMEVal = "OBSERVER_LOCATION"
      Case PARA_TYPE.SPECIES_COLOR
        GET_PARA_NAMEVal = "SPECIES_COLOR"
      Case PARA_TYPE.ISHMAEL_IP
        GET_PARA_NAMEVal = "ISHMAEL_IP"
      Case PARA_TYPE.CALL_TYPE
        GET_PARA_NAMEVal = "CALL_TYPE"
      Case Else
        GET_PARA_NAMEVal = ""
    End Select
    Return GET_PARA_NAMEVal
  End Function

  ''' <summary>
  ''' Fills the list box with the NAME of every row in the category, in recordset order because the
  ''' query has no ORDER BY. The list is cleared only when the category resolves.
  ''' </summary>
  Public Function List_PARAMETERS(ByVal PARAM As PARA_TYPE, ByVal inList As ListBox)
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String
    PARAM_NAME = GET_PARA_NAME(PARAM)
    If PARAM_NAME <> "" Then
      ' PARAM_NAME comes from GET_PARA_NAME's fixed strings, so it needs no quoting. The static
      ' cursor makes RecordCount report the real row count used below.
      RST.Open("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      inList.Items.Clear()
      ' A nonzero count converts to True. When the category is empty, the list stays cleared.
      If RST.RecordCount Then
        RST.MoveFirst()
        Do While Not RST.EOF
          inList.Items.Add(RST.Fields("NAME").Value)
          RST.MoveNext()
        Loop
      End If
      RST.Close()
    End If

  End Function

  ''' <summary>
  ''' Inserts a new name into a category, or for three kinds updates SINGLE_PARA of an existing row.
  ''' On a new row only VISUAL_AID stores InSingle, which is 0.00001 when omitted. OBSERVERS stores
  ''' 1, and every other kind leaves SINGLE_PARA null.
  ''' </summary>
  Public Function Add_PARAMETERS(ByVal PARAM As PARA_TYPE, ByVal inName As String, Optional ByVal InSingle As Single = 0.00001)
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String

    PARAM_NAME = GET_PARA_NAME(PARAM)

    If PARAM_NAME <> "" Then

      ' The lookup matches CATEGORY and NAME together, so one name may appear in several
      ' categories but only once within a category.
      RST.Open(("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "' And NAME = '" & SQL_TEXT(inName) & "'"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If RST.RecordCount = 0 Then
        RST.AddNew()
        RST.Fields("CATEGORY").Value = PARAM_NAME
        RST.Fields("NAME").Value = inName
        Select Case PARAM
          Case PARA_TYPE.VISUAL_AID
            RST.Fields("SINGLE_PARA").Value = InSingle
          Case PARA_TYPE.OBSERVERS
            RST.Fields("SINGLE_PARA").Value = 1
        End Select
        RST.Update()
      Else
        ' This branch handles an existing row. Because CONVERSION_FACTOR and OBS_EYEHEIGHT resolve
        ' to VISUAL_AID and OBSERVERS, calling with them overwrites the value stored on a visual
        ' aid or an observer, while SPECIES overwrites its own row. Any other kind shows a message
        ' and changes nothing.
        RST.MoveFirst()
        Select Case PARAM
          Case PARA_TYPE.SPECIES, PARA_TYPE.CONVERSION_FACTOR, PARA_TYPE.OBS_EYEHEIGHT
            RST.Fields("SINGLE_PARA").Value = InSingle
            RST.Update()
          Case Else
            MsgBox("Name already defined!")
        End Select

      End If
      RST.Close()

    End If

  End Function

  ''' <summary>
  ''' Works like List_PARAMETERS, but fills a combo box: it clears the combo and adds each NAME of
  ''' the category in recordset order.
  ''' </summary>
  Public Function ListCombo_PARAMETERS(ByVal PARAM As PARA_TYPE, ByVal inCombo As ComboBox)
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String
    PARAM_NAME = GET_PARA_NAME(PARAM)
    If PARAM_NAME <> "" Then
      RST.Open("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      inCombo.Items.Clear()
      If RST.RecordCount Then
        RST.MoveFirst()
        Do While Not RST.EOF
          inCombo.Items.Add(RST.Fields("NAME").Value)
          RST.MoveNext()
        Loop
      End If

      RST.Close()
    End If

  End Function

  ''' <summary>
  ''' Removes one named entry after the user confirms. When no entry is found, the message names the
  ''' category rather than the entry.
  ''' </summary>
  Public Function Delete_PARAMETERS(ByVal PARAM As PARA_TYPE, ByVal inName As String)
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String

    PARAM_NAME = GET_PARA_NAME(PARAM)

    If PARAM_NAME <> "" Then
      RST.Open(("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "' And NAME = '" & SQL_TEXT(inName) & "'"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If RST.RecordCount Then
        If MsgBox("Are you sure you want to delete " & inName & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
          RST.MoveFirst()
          ' Only the current row is deleted, which is the first match.
          RST.Delete(ADODB.AffectEnum.adAffectCurrent)
          RST.Update()
        End If
      Else
        MsgBox("Unable to find " & PARAM_NAME & " name!")
      End If
      RST.Close()
    End If

  End Function

  ''' <summary>
  ''' Returns the SINGLE_PARA of a named entry, or 0 when the row is missing or the value is null;
  ''' for example, a species added without a later update reads 0. An unresolved category skips the
  ''' If block, so the function returns the Single default, 0.
  ''' </summary>
  Public Function Get_SINGLE_PARA(ByVal PARAM As PARA_TYPE, ByVal inName As String) As Single
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String
    Dim returnVal As Single
    returnVal = 0
    PARAM_NAME = GET_PARA_NAME(PARAM)
    If PARAM_NAME <> "" Then
      RST.Open(("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "' And NAME = '" & SQL_TEXT(inName) & "'"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If RST.RecordCount Then
        RST.MoveFirst()
        If Not IsDBNull(RST.Fields("SINGLE_PARA").Value) Then
          returnVal = RST.Fields("SINGLE_PARA").Value
        End If
      Else
        ' A missing species stays silent, while a missing entry of any other kind warns the user.
        If PARAM <> PARA_TYPE.SPECIES Then
          MsgBox("Unable to find " & PARAM_NAME & " name!")
        End If
      End If

      RST.Close()
      Return returnVal
    End If
  End Function

  ''' <summary>
  ''' Reads one SEND_* flag of a named entry. It returns False when the row is absent or the
  ''' category does not resolve.
  ''' </summary>
  Public Function GET_BOOLEAN_PARA(ByVal PARM As PARA_TYPE, ByVal inNAME As String, ByVal inBoolType As PARA_TYPE_BOOLEAN) As Boolean
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String
    Dim returnVal As Boolean
    returnVal = False
    PARAM_NAME = GET_PARA_NAME(PARM)
    If PARAM_NAME <> "" Then
      RST.Open(("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "' And NAME = '" & SQL_TEXT(inNAME) & "'"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If RST.RecordCount Then
        RST.MoveFirst()
        ' The Yes/No columns are not nullable, so each value is assigned without a null check.
        Select Case inBoolType
          Case PARA_TYPE_BOOLEAN.SEND_ACOUSTICS
            returnVal = RST.Fields("SEND_ACOUSTICS").Value
          Case PARA_TYPE_BOOLEAN.SEND_CHAT
            returnVal = RST.Fields("SEND_CHAT").Value
          Case PARA_TYPE_BOOLEAN.SEND_COMMENT
            returnVal = RST.Fields("SEND_COMMENT").Value
          Case PARA_TYPE_BOOLEAN.SEND_EFFORT
            returnVal = RST.Fields("SEND_EFFORT").Value
          Case PARA_TYPE_BOOLEAN.SEND_ENVIRONMENTAL
            returnVal = RST.Fields("SEND_ENV").Value
          Case PARA_TYPE_BOOLEAN.SEND_VISUAL
            returnVal = RST.Fields("SEND_VISUAL").Value
          Case PARA_TYPE_BOOLEAN.SEND_ESTPOS
            returnVal = RST.Fields("SEND_ESTPOS").Value
          Case PARA_TYPE_BOOLEAN.SEND_GPS
            returnVal = RST.Fields("SEND_GPS").Value
        End Select

      End If

      RST.Close()
      Return returnVal
    End If
  End Function

  ''' <summary>
  ''' Writes one SEND_* flag and saves it. When the named row does not exist, nothing is written and
  ''' no message is shown.
  ''' </summary>
  Public Function SET_BOOLEAN_PARA(ByVal PARM As PARA_TYPE, ByVal inNAME As String, ByVal inBoolType As PARA_TYPE_BOOLEAN, ByVal VALUE As Boolean)
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String
    PARAM_NAME = GET_PARA_NAME(PARM)
    If PARAM_NAME <> "" Then
      RST.Open(("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "' And NAME = '" & SQL_TEXT(inNAME) & "'"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If RST.RecordCount Then
        RST.MoveFirst()
        Select Case inBoolType
          Case PARA_TYPE_BOOLEAN.SEND_ACOUSTICS
            RST.Fields("SEND_ACOUSTICS").Value = VALUE
          Case PARA_TYPE_BOOLEAN.SEND_CHAT
            RST.Fields("SEND_CHAT").Value = VALUE
          Case PARA_TYPE_BOOLEAN.SEND_COMMENT
            RST.Fields("SEND_COMMENT").Value = VALUE
          Case PARA_TYPE_BOOLEAN.SEND_EFFORT
            RST.Fields("SEND_EFFORT").Value = VALUE
          Case PARA_TYPE_BOOLEAN.SEND_ENVIRONMENTAL
            RST.Fields("SEND_ENV").Value = VALUE
          Case PARA_TYPE_BOOLEAN.SEND_VISUAL
            RST.Fields("SEND_VISUAL").Value = VALUE
          Case PARA_TYPE_BOOLEAN.SEND_ESTPOS
            RST.Fields("SEND_ESTPOS").Value = VALUE
          Case PARA_TYPE_BOOLEAN.SEND_GPS
            RST.Fields("SEND_GPS").Value = VALUE
        End Select
        RST.Update()


      End If

      RST.Close()
    End If
  End Function

  ''' <summary>
  ''' Returns the names of a category as a string array. With rows, the array holds exactly one name
  ''' per row; for example, 3 rows give indices 0 to 2. With no rows, it keeps the one-element array
  ''' from the first ReDim, whose only element is Nothing.
  ''' </summary>
  Public Function Get_STRING_PARA(ByVal PARAM As PARA_TYPE) As String()
    Dim RST As New ADODB.Recordset
    Dim PARAM_NAME As String
    Dim returnVal() As String
    Dim index As Integer
    index = 0
    PARAM_NAME = GET_PARA_NAME(PARAM)
    If PARAM_NAME <> "" Then
      RST.Open("SELECT ALL * FROM PARAMETERSS WHERE CATEGORY = '" & PARAM_NAME & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      ' A ReDim to RecordCount creates RecordCount + 1 elements; the second ReDim trims the array
      ' when there are rows.
      ReDim returnVal(RST.RecordCount)
      If RST.RecordCount Then
        ReDim returnVal(RST.RecordCount - 1)
        RST.MoveFirst()
        Do While Not RST.EOF
          returnVal(index) = RST.Fields("NAME").Value
          index = index + 1
          RST.MoveNext()
        Loop
      End If
      RST.Close()
      Return returnVal
    End If

  End Function

  ''' <summary>
  ''' Maps an integer preference to its PREFS column, with POINT_SIZE becoming PT_SIZE. An unmapped
  ''' value gives an empty string, which the callers treat as nothing to do.
  ''' </summary>
  Private Function Pref_FieldName_INTEGER(ByVal PrefType As PREFS_TYPE_INTEGER) As String
    Dim Pref_FieldName_INTEGERVal As String
    Select Case PrefType
      Case PREFS_TYPE_INTEGER.MAP_BACKGROUND
        Pref_FieldName_INTEGERVal = "MAP_BACKGROUND"
      Case PREFS_TYPE_INTEGER.AVG_HEADING
        Pref_FieldName_INTEGERVal = "AVG_HEADING"
      Case PREFS_TYPE_INTEGER.SHIP_LOG_TIME
        Pref_FieldName_INTEGERVal = "SHIP_LOG_TIME"
      Case PREFS_TYPE_INTEGER.KESTREL_PORT
        Pref_FieldName_INTEGERVal = "KESTREL_PORT"
      Case PREFS_TYPE_INTEGER.LINE_TIME
        Pref_FieldName_INTEGERVal = "LINE_TIME"
      Case PREFS_TYPE_INTEGER.POINT_SIZE
        Pref_FieldName_INTEGERVal = "PT_SIZE"
      Case PREFS_TYPE_INTEGER.BOTH_COLOR
        Pref_FieldName_INTEGERVal = "BOTH_COLOR"
      Case Else
        Pref_FieldName_INTEGERVal = ""
    End Select
    Return Pref_FieldName_INTEGERVal
  End Function

  ''' <summary>
  ''' Maps a text preference to the PREFS column of the same name. Unmapped values give an empty
  ''' string, so Get_PREFS_STRING returns "" and Edit_PREFS_STRING does nothing.
  ''' </summary>
  Private Function Pref_FieldName_STRING(ByVal PrefType As PREFS_TYPE_STRING) As String
    Dim Pref_FieldName_STRINGVal As String
    Select Case PrefType
      Case PREFS_TYPE_STRING.ISHMAEL_PORT
        Pref_FieldName_STRINGVal = "ISHMAEL_PORT"
      Case PREFS_TYPE_STRING.GPS_PORT
        Pref_FieldName_STRINGVal = "GPS_PORT"
      Case PREFS_TYPE_STRING.DATAFILE
        Pref_FieldName_STRINGVal = "DATAFILE"
      Case PREFS_TYPE_STRING.ENV_TIME
        Pref_FieldName_STRINGVal = "ENV_TIME"
      Case PREFS_TYPE_STRING.SERVER_PORT
        Pref_FieldName_STRINGVal = "SERVER_PORT"
      Case Else
        Pref_FieldName_STRINGVal = ""
    End Select
    Return Pref_FieldName_STRINGVal
  End Function
  ''' <summary>
  ''' Maps a Boolean preference to its PREFS column, renaming BOTH_COLOR to DO_BOTH_COLOR and
  ''' AVG_HEAD to AVG_HEAD_METHOD.
  ''' </summary>
  Private Function Pref_FieldName_BOOLEAN(ByVal PrefType As PREFS_TYPE_BOOLEAN) As String
    Dim Pref_FieldName_BOOLEANVal As String
    Select Case PrefType
      Case PREFS_TYPE_BOOLEAN.SHIP_LOG
        Pref_FieldName_BOOLEANVal = "SHIP_LOG"
      Case PREFS_TYPE_BOOLEAN.MAP_MOVEABLE
        Pref_FieldName_BOOLEANVal = "MAP_MOVEABLE"
      Case PREFS_TYPE_BOOLEAN.SHOW_ARRAY
        Pref_FieldName_BOOLEANVal = "SHOW_ARRAY"
      Case PREFS_TYPE_BOOLEAN.REFRACTION
        Pref_FieldName_BOOLEANVal = "REFRACTION"
      Case PREFS_TYPE_BOOLEAN.AUTO_OUTPUT
        Pref_FieldName_BOOLEANVal = "AUTO_OUTPUT"
      Case PREFS_TYPE_BOOLEAN.SYNC_TIME
        Pref_FieldName_BOOLEANVal = "SYNC_TIME"
      Case PREFS_TYPE_BOOLEAN.ACOUSTIC_LINES
        Pref_FieldName_BOOLEANVal = "ACOUSTIC_LINES"
      Case PREFS_TYPE_BOOLEAN.AUTOTRACK
        Pref_FieldName_BOOLEANVal = "AUTOTRACK"
      Case PREFS_TYPE_BOOLEAN.BOTH_COLOR
        Pref_FieldName_BOOLEANVal = "DO_BOTH_COLOR"
      Case PREFS_TYPE_BOOLEAN.START_GPS
        Pref_FieldName_BOOLEANVal = "START_GPS"
      Case PREFS_TYPE_BOOLEAN.AVG_HEAD
        Pref_FieldName_BOOLEANVal = "AVG_HEAD_METHOD"
      Case Else
        Pref_FieldName_BOOLEANVal = ""
    End Select
    Return Pref_FieldName_BOOLEANVal
  End Function
  ''' <summary>
  ''' Maps a single-precision preference to the PREFS column of the same name, or to an empty string
  ''' when unmapped.
  ''' </summary>
  Private Function Pref_FieldName_SINGLE(ByVal PrefType As PREFS_TYPE_SINGLE) As String
    Dim Pref_FieldName_SINGLEVal As String
    Select Case PrefType
      Case PREFS_TYPE_SINGLE.CONTACT_DISTANCE
        Pref_FieldName_SINGLEVal = "CONTACT_DISTANCE"
      Case PREFS_TYPE_SINGLE.ARRAY_DISTANCE
        Pref_FieldName_SINGLEVal = "ARRAY_DISTANCE"
      Case PREFS_TYPE_SINGLE.MAP_SCALE
        Pref_FieldName_SINGLEVal = "MAP_SCALE"
      Case PREFS_TYPE_SINGLE.SHIP_HEIGHT
        Pref_FieldName_SINGLEVal = "SHIP_HEIGHT"
      Case PREFS_TYPE_SINGLE.SHIP_PLOT_MS
        Pref_FieldName_SINGLEVal = "SHIP_PLOT_MS"
      Case Else
        Pref_FieldName_SINGLEVal = ""
    End Select
    Return Pref_FieldName_SINGLEVal
  End Function

  ''' <summary>
  ''' Writes an integer preference into the first PREFS row. If the table is empty, a blank row is
  ''' added and saved first so that MoveFirst has a row to land on; the blank row is accepted
  ''' because non-Boolean columns are nullable.
  ''' </summary>
  Public Function Edit_PREFS_INTEGER(ByVal PREFPARA As PREFS_TYPE_INTEGER, ByVal inValue As Integer)
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String

    PREFS_FIELDNAME = Pref_FieldName_INTEGER(PREFPARA)
    If PREFS_FIELDNAME <> "" Then

      ' Only the one column is selected, so the recordset carries just the field being written.
      RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If (RST.RecordCount = 0) Then
        RST.AddNew()
        RST.Update()
      End If
      RST.MoveFirst()
      RST.Fields(PREFS_FIELDNAME).Value = inValue
      RST.Update()

      RST.Close()
    End If
  End Function

  ''' <summary>
  ''' Reads an integer preference and creates the blank PREFS row if there is none. A null column
  ''' gives a default: 60 for AVG_HEADING and SHIP_LOG_TIME, 5400 for LINE_TIME, 5 for POINT_SIZE,
  ''' and 0 for MAP_BACKGROUND, KESTREL_PORT and BOTH_COLOR.
  ''' </summary>
  Public Function Get_PREFS_INTEGER(ByVal PREFPARA As PREFS_TYPE_INTEGER) As Integer
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String
    Dim returnVal As Integer

    ' A failing step does not raise to the caller; execution continues with the next statement.
    On Error Resume Next
    PREFS_FIELDNAME = Pref_FieldName_INTEGER(PREFPARA)
    If PREFS_FIELDNAME <> "" Then

      RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

      ' Reading can also write. The first read on an empty table leaves a blank row behind, and
      ' later Edit calls update that row.
      If RST.RecordCount = 0 Then
        RST.AddNew()
        RST.Update()
      End If

      RST.MoveFirst()
      If Not IsDBNull(RST.Fields(PREFS_FIELDNAME).Value) Then
        returnVal = RST.Fields(PREFS_FIELDNAME).Value
      Else
        Select Case PREFPARA
          Case PREFS_TYPE_INTEGER.AVG_HEADING, PREFS_TYPE_INTEGER.SHIP_LOG_TIME
            returnVal = 60
          Case PREFS_TYPE_INTEGER.LINE_TIME
            returnVal = 5400
          Case PREFS_TYPE_INTEGER.POINT_SIZE
            returnVal = 5
          Case Else
            returnVal = 0
        End Select
      End If

      RST.Close()
      Return returnVal

    End If
  End Function

  ''' <summary>
  ''' Writes a text preference into the first PREFS row, adding a blank row first when the table is
  ''' empty, as the integer writer does.
  ''' </summary>
  Public Function Edit_PREFS_STRING(ByVal PREFPARA As PREFS_TYPE_STRING, ByVal inValue As String)
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String

    PREFS_FIELDNAME = Pref_FieldName_STRING(PREFPARA)
    If PREFS_FIELDNAME <> "" Then

      RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If (RST.RecordCount = 0) Then
        RST.AddNew()
        RST.Update()
      End If
      RST.MoveFirst()
      RST.Fields(PREFS_FIELDNAME).Value = inValue
      RST.Update()

      RST.Close()
    End If
  End Function

  ''' <summary>
  ''' Returns the text preference. An unset SERVER_PORT reads "8000", and any other unset column or
  ''' an unmapped value reads as an empty string.
  ''' </summary>
  Public Function Get_PREFS_STRING(ByVal PREFPARA As PREFS_TYPE_STRING) As String
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String
    Dim returnVal As String
    PREFS_FIELDNAME = Pref_FieldName_STRING(PREFPARA)
    If PREFS_FIELDNAME <> "" Then

      RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

      If RST.RecordCount = 0 Then
        RST.AddNew()
        RST.Update()
      End If

      RST.MoveFirst()
      If Not IsDBNull(RST.Fields(PREFS_FIELDNAME).Value) Then
        returnVal = RST.Fields(PREFS_FIELDNAME).Value
      Else
        If PREFPARA = PREFS_TYPE_STRING.SERVER_PORT Then
          returnVal = "8000"
        Else
          returnVal = ""
        End If
      End If

      RST.Close()
      Return returnVal

    Else
      Return ""
    End If
  End Function


  ''' <summary>
  ''' Writes a Boolean preference into the first PREFS row, adding a blank row first when the table
  ''' is empty.
  ''' </summary>
  Public Function Edit_PREFS_BOOLEAN(ByVal PREFPARA As PREFS_TYPE_BOOLEAN, ByVal inValue As Boolean)
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String

    PREFS_FIELDNAME = Pref_FieldName_BOOLEAN(PREFPARA)
    If PREFS_FIELDNAME <> "" Then

      RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If (RST.RecordCount = 0) Then
        RST.AddNew()
        RST.Update()
      End If
      RST.MoveFirst()
      RST.Fields(PREFS_FIELDNAME).Value = inValue
      RST.Update()

      RST.Close()
    End If
  End Function

  ''' <summary>
  ''' Reads a Boolean preference, with a null column read as False. Errors are resumed at the next
  ''' statement, so a failure does not reach the caller.
  ''' </summary>
  Public Function Get_PREFS_BOOLEAN(ByVal PREFPARA As PREFS_TYPE_BOOLEAN) As Boolean
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String
    Dim returnVal As Boolean
    On Error Resume Next
    PREFS_FIELDNAME = Pref_FieldName_BOOLEAN(PREFPARA)

    RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

    If RST.RecordCount = 0 Then
      RST.AddNew()
      RST.Update()
    End If

    RST.MoveFirst()
    If IsDBNull(RST.Fields(PREFS_FIELDNAME).Value) Then
      returnVal = False
    Else
      returnVal = RST.Fields(PREFS_FIELDNAME).Value
    End If

    RST.Close()
    Return returnVal

  End Function

  ''' <summary>
  ''' Writes a single-precision preference into the first PREFS row, adding a blank row first when
  ''' the table is empty.
  ''' </summary>
  Public Function Edit_PREFS_SINGLE(ByVal PREFPARA As PREFS_TYPE_SINGLE, ByVal inValue As Single)
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String

    PREFS_FIELDNAME = Pref_FieldName_SINGLE(PREFPARA)
    If PREFS_FIELDNAME <> "" Then

      RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
      If (RST.RecordCount = 0) Then
        RST.AddNew()
        RST.Update()
      End If
      RST.MoveFirst()
      RST.Fields(PREFS_FIELDNAME).Value = inValue
      RST.Update()

      RST.Close()
    End If
  End Function

  ''' <summary>
  ''' Reads a single-precision preference. A null column gives a default: 5 for CONTACT_DISTANCE,
  ''' 500 for ARRAY_DISTANCE, 50 for MAP_SCALE, 10 for SHIP_HEIGHT and 1 for SHIP_PLOT_MS.
  ''' </summary>
  Public Function Get_PREFS_SINGLE(ByVal PREFPARA As PREFS_TYPE_SINGLE) As Single
    Dim RST As New Recordset
    Dim PREFS_FIELDNAME As String
    Dim returnVal As Single

    On Error Resume Next
    PREFS_FIELDNAME = Pref_FieldName_SINGLE(PREFPARA)
    If PREFS_FIELDNAME <> "" Then
      RST.Open(("SELECT " & PREFS_FIELDNAME & " FROM PREFS"), SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

      If RST.RecordCount = 0 Then
        RST.AddNew()
        RST.Update()
      End If

      RST.MoveFirst()
      If Not IsDBNull(RST.Fields(PREFS_FIELDNAME).Value) Then
        returnVal = RST.Fields(PREFS_FIELDNAME).Value
      Else
        Select Case PREFPARA
          Case PREFS_TYPE_SINGLE.CONTACT_DISTANCE
            returnVal = 5
          Case PREFS_TYPE_SINGLE.ARRAY_DISTANCE
            returnVal = 500
          Case PREFS_TYPE_SINGLE.MAP_SCALE
            returnVal = 50
          Case PREFS_TYPE_SINGLE.SHIP_HEIGHT
            returnVal = 10
          Case PREFS_TYPE_SINGLE.SHIP_PLOT_MS
            returnVal = 1
          Case Else
            returnVal = 0
        End Select
      End If
      RST.Close()
      Return returnVal
    End If
  End Function

  ''' <summary>
  ''' Lists each map by its file name without the folder. Rows with a null location are skipped. An
  ''' item is checked only when its file exists and MAP_SELECTED is True; a file that no longer
  ''' exists is still listed, but unchecked. Because only short names are shown,
  ''' MAP_SHORTNAME_TO_LONGNAME turns a chosen item back into the stored path.
  ''' </summary>
  Public Function ListMaps_MAPS(ByVal inList As CheckedListBox)
    Dim RST As New ADODB.Recordset
    Dim index As Integer
    Dim fi As System.IO.FileInfo
    inList.Items.Clear()
    RST.Open("SELECT ALL * FROM MAPS", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

    If RST.RecordCount Then
      RST.MoveFirst()
      index = 0
      Do While Not RST.EOF
        If Not IsDBNull(RST.Fields("MAP_LOCATIONS").Value) Then
          fi = New System.IO.FileInfo(RST.Fields("MAP_LOCATIONS").Value)
          If fi.Exists Then
            inList.BeginUpdate()
            ' Items.Add returns the new item's index, and SetItemChecked needs that index because
            ' the list grows by one item for each kept row.
            index = inList.Items.Add(fi.Name)
            inList.EndUpdate()
            If RST.Fields("MAP_SELECTED").Value = True Then
              inList.SetItemChecked(index, True)
            Else
              inList.SetItemChecked(index, False)
            End If
          Else
            inList.BeginUpdate()
            index = inList.Items.Add(fi.Name)
            inList.EndUpdate()
            inList.SetItemChecked(index, False)
          End If
        End If
        RST.MoveNext()
      Loop
    End If
    RST.Close()

  End Function

  ''' <summary>
  ''' Appends a map row for the given path, marked as selected, without checking for an existing row
  ''' with the same path. LABEL_FEATURE and COLOR_SCHEME are left null, so their getters return -1
  ''' for a new map.
  ''' </summary>
  Public Function ADD_MAP(ByVal inFilename As String)
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    With RST
      .AddNew()
      RST.Fields("MAP_LOCATIONS").Value = inFilename
      RST.Fields("MAP_SELECTED").Value = True
      ' The colours are read back with Color.FromArgb, so red and blue are stored as ARGB values; white is 16777215.
      ' CreateSysDB leaves these four colour columns non-nullable, so all four must be set here.
      RST.Fields("LINE_COLOR").Value = RGB(255, 255, 255)
      RST.Fields("FILL_COLOR").Value = RGB(255, 255, 255)
      RST.Fields("START_COLOR").Value = Color.Red.ToArgb
      RST.Fields("END_COLOR").Value = Color.Blue.ToArgb
      .Update()
    End With
    RST.Close()
  End Function

  ''' <summary>
  ''' Sets LINE_COLOR on the row whose stored path equals inFileName exactly. With more than one
  ''' such row the user is warned and nothing changes; with none, nothing happens. The other per-map
  ''' Edit and Get methods below follow this same rule.
  ''' </summary>
  Public Function EDIT_MAP_LINE_COLOR(ByVal inFileName As String, ByVal inLineColor As Integer)
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      RST.Fields("LINE_COLOR").Value = inLineColor
      RST.Update()
    End If
    RST.Close()
  End Function

  ''' <summary>
  ''' Returns LINE_COLOR, or the function's default of 0 when there is not exactly one matching row.
  ''' </summary>
  Public Function GET_MAP_LINE_COLOR(ByVal inFileName As String) As Integer
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      GET_MAP_LINE_COLOR = RST.Fields("LINE_COLOR").Value
    End If
    RST.Close()
  End Function

  ''' <summary>
  ''' Returns FILL_COLOR, or 0 when there is not exactly one matching row.
  ''' </summary>
  Public Function GET_MAP_FILL_COLOR(ByVal inFileName As String) As Integer
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      GET_MAP_FILL_COLOR = RST.Fields("FILL_COLOR").Value
    End If
    RST.Close()
  End Function

  ''' <summary>
  ''' Sets FILL_COLOR under the same exactly-one-row rule as EDIT_MAP_LINE_COLOR.
  ''' </summary>
  Public Function EDIT_MAP_FILL_COLOR(ByVal inFileName As String, ByVal inFillColor As Integer)
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      RST.Fields("FILL_COLOR").Value = inFillColor
      RST.Update()
    End If
    RST.Close()
  End Function

  ''' <summary>
  ''' Compares inFilename with the file-name part of each stored path, so it expects a short name as
  ''' shown by ListMaps_MAPS. Every matching row gets its own confirmation prompt.
  ''' </summary>
  Public Function DELETE_MAP(ByVal inFilename As String)
    Dim RST As New ADODB.Recordset
    Dim fi As System.IO.FileInfo
    ' Only MAP_LOCATIONS is selected, which is enough to match rows and delete them.
    RST.Open("SELECT MAP_LOCATIONS FROM MAPS", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    RST.MoveFirst()
    Do While Not RST.EOF
      If Not IsDBNull(RST.Fields("MAP_LOCATIONS").Value) Then
        fi = New System.IO.FileInfo(RST.Fields("MAP_LOCATIONS").Value)
        If inFilename = fi.Name Then
          If MsgBox("Are you sure you want to delete " & fi.Name & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            RST.Delete(ADODB.AffectEnum.adAffectCurrent)
            RST.Update()
          End If
        End If
      End If
      RST.MoveNext()
    Loop
    RST.Close()

  End Function

  ''' <summary>
  ''' Returns the full paths of maps that are selected and whose path ends in shp in any letter
  ''' case; for example, coast.SHP qualifies. An empty MAPS table returns Nothing.
  ''' </summary>
  Public Function GET_SELECT_MAPS() As String()
    Dim RST As New ADODB.Recordset
    Dim retNames() As String
    Dim index As Integer
    RST.Open("SELECT ALL * FROM MAPS", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount Then
      ' The array is sized for every row and then trimmed. For example, 4 rows with 2 selected
      ' shapefiles fill indices 0 and 1, and the ReDim Preserve below cuts the array to 2
      ' elements.
      ReDim retNames(RST.RecordCount - 1)
      index = 0
      RST.MoveFirst()
      Do While Not RST.EOF
        If RST.Fields("MAP_SELECTED").Value = True Then
          If LCase(Right(RST.Fields("MAP_LOCATIONS").Value, 3)) = "shp" Then
            retNames(index) = RST.Fields("MAP_LOCATIONS").Value
            index = index + 1
          End If
        End If
        RST.MoveNext()
      Loop

      If index Then
        ReDim Preserve retNames(index - 1)
      End If
      Return retNames
    End If

  End Function

  ''' <summary>
  ''' Returns the stored full path whose file name equals inShortName. If several rows share that
  ''' name, the last one read wins; if none matches, the result is Nothing.
  ''' </summary>
  Public Function MAP_SHORTNAME_TO_LONGNAME(ByVal inShortName As String) As String
    Dim RST As New ADODB.Recordset
    Dim fi As System.IO.FileInfo
    Dim ReturnVal As String
    RST.Open("SELECT MAP_LOCATIONS FROM MAPS", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    RST.MoveFirst()
    Do While Not RST.EOF
      If Not IsDBNull(RST.Fields("MAP_LOCATIONS").Value) Then
        fi = New System.IO.FileInfo(RST.Fields("MAP_LOCATIONS").Value)
        If inShortName = fi.Name Then
          ReturnVal = RST.Fields("MAP_LOCATIONS").Value
        End If
      End If
      RST.MoveNext()
    Loop
    RST.Close()
    MAP_SHORTNAME_TO_LONGNAME = ReturnVal
  End Function


  ''' <summary>
  ''' Opens a shapefile with MapWinGIS and lists its attribute field names in the combo box. If
  ''' opening fails, the library's error text is shown, the combo stays empty and Nothing is
  ''' returned.
  ''' </summary>
  Public Function MAP_FIELDS_COMBO(ByVal inFileName As String, ByVal inCombo As ComboBox)
    Dim SFILE As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
    Dim ErrMsg As String
    Dim index As Integer
    inCombo.Items.Clear()
    'OPEN FILE
    If Not SFILE.Open(inFileName) Then
      ErrMsg = SFILE.ErrorMsg(SFILE.LastErrorCode)
      MsgBox("The file, " & inFileName & " failed to open for the following reason:" & vbCrLf & ErrMsg, MsgBoxStyle.Critical)
      Return Nothing
    End If

    For index = 0 To SFILE.NumFields - 1
      ' Inserting at index keeps each combo position equal to that field's index in the shapefile.
      inCombo.Items.Insert(index, SFILE.Field(index).Name)
    Next

    SFILE.Close()

  End Function

  ''' <summary>
  ''' Stores a field index as LABEL_FEATURE for the map row with this exact path, under the same
  ''' exactly-one-row rule as the colour methods.
  ''' </summary>
  Public Function EDIT_MAP_FEATURE(ByVal inFileName As String, ByVal inFeatureIndex As Integer)
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      RST.Fields("LABEL_FEATURE").Value = inFeatureIndex
      RST.Update()
    End If
    RST.Close()
  End Function

  ''' <summary>
  ''' Returns LABEL_FEATURE. It gives -1 when the value is null, as on a map just added by ADD_MAP,
  ''' and 0 when there is not exactly one matching row.
  ''' </summary>
  Public Function GET_MAP_FEATURE(ByVal inFileName As String) As Integer
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      If IsDBNull(RST.Fields("LABEL_FEATURE").Value) Then
        GET_MAP_FEATURE = -1
      Else
        GET_MAP_FEATURE = RST.Fields("LABEL_FEATURE").Value
      End If

    End If
    RST.Close()
  End Function
  ''' <summary>
  ''' Stores a field index as COLOR_SCHEME for the map row with this exact path, under the
  ''' exactly-one-row rule.
  ''' </summary>
  Public Function EDIT_MAP_COLOR_SCHEME(ByVal inFileName As String, ByVal inFieldIndex As Integer)
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      RST.Fields("COLOR_SCHEME").Value = inFieldIndex
      RST.Update()
    End If
    RST.Close()
  End Function

  ''' <summary>
  ''' Returns COLOR_SCHEME. It gives -1 when the value is null and 0 when there is not exactly one
  ''' matching row.
  ''' </summary>
  Public Function GET_MAP_COLOR_SCHEME(ByVal inFileName As String) As Integer
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      If IsDBNull(RST.Fields("COLOR_SCHEME").Value) Then
        GET_MAP_COLOR_SCHEME = -1
      Else
        GET_MAP_COLOR_SCHEME = RST.Fields("COLOR_SCHEME").Value
      End If

    End If
    RST.Close()
  End Function

  ''' <summary>
  ''' Returns START_COLOR, which ADD_MAP sets to the ARGB value of Color.Red, or 0 when there is not
  ''' exactly one matching row.
  ''' </summary>
  Public Function GET_MAP_START_COLOR(ByVal inFileName As String) As Integer
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      GET_MAP_START_COLOR = RST.Fields("START_COLOR").Value
    End If
    RST.Close()

  End Function

  ''' <summary>
  ''' Sets START_COLOR on the single row with this exact path, leaving everything unchanged when the
  ''' path matches zero rows or several rows.
  ''' </summary>
  Public Function EDIT_MAP_START_COLOR(ByVal inFileName As String, ByVal inSTARTColor As Integer)
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      RST.Fields("START_COLOR").Value = inSTARTColor
      RST.Update()
    End If
    RST.Close()
  End Function
  ''' <summary>
  ''' Returns END_COLOR, which ADD_MAP sets to the ARGB value of Color.Blue, or 0 when there is not
  ''' exactly one matching row.
  ''' </summary>
  Public Function GET_MAP_END_COLOR(ByVal inFileName As String) As Integer
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      GET_MAP_END_COLOR = RST.Fields("END_COLOR").Value
    End If
    RST.Close()

  End Function

  ''' <summary>
  ''' Sets END_COLOR on the single row with this exact path, leaving everything unchanged when the
  ''' path matches zero rows or several rows.
  ''' </summary>
  Public Function EDIT_MAP_END_COLOR(ByVal inFileName As String, ByVal inENDColor As Integer)
    Dim RST As New ADODB.Recordset
    RST.Open("SELECT ALL * FROM MAPS WHERE MAP_LOCATIONS = '" & SQL_TEXT(inFileName) & "'", SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If RST.RecordCount > 1 Then
      MsgBox("Multiple Records Exists!")
    ElseIf RST.RecordCount > 0 Then
      RST.MoveFirst()
      RST.Fields("END_COLOR").Value = inENDColor
      RST.Update()
    End If
    RST.Close()
  End Function
  ''' <summary>
  ''' Adds to an older settings file each column CreateSysDB makes that it lacks, as a nullable
  ''' column of the same kind (a Yes/No column reads False on existing rows).
  ''' </summary>
  Private Sub CheckSysFields()
    ' Tables(i) is paired with Columns(i) by position, so the two arrays must keep the same order
    ' and length, and the loop bound of 2 assumes three tables.
    Dim Tables() As String = {"PARAMETERSS", "PREFS", "MAPS"}
    ' These Jet SQL types correspond to the ADOX types in CreateSysDB: TEXT to adVarWChar, SINGLE
    ' to adSingle, YESNO to adBoolean, LONG to adInteger and MEMO to adLongVarWChar. A column
    ' added there also needs an entry here.
    Dim Columns() As String = {"CATEGORY TEXT,NAME TEXT,SINGLE_PARA SINGLE,SEND_ACOUSTICS YESNO,SEND_VISUAL YESNO,SEND_ENV YESNO,SEND_EFFORT YESNO,SEND_COMMENT YESNO,SEND_CHAT YESNO,SEND_ESTPOS YESNO,SEND_GPS YESNO",
      "DATAFILE TEXT,MAP_SCALE SINGLE,MAP_MOVEABLE YESNO,MAP_BACKGROUND LONG,GPS_PORT TEXT,SHIP_LOG YESNO,SHIP_LOG_TIME LONG,SHOW_ARRAY YESNO,ARRAY_DISTANCE SINGLE,CONTACT_DISTANCE SINGLE,ISHMAEL_PORT TEXT,AVG_HEADING LONG,SHIP_HEIGHT SINGLE,SHIP_PLOT_MS SINGLE,REFRACTION YESNO,AUTO_OUTPUT YESNO,SYNC_TIME YESNO,ENV_TIME TEXT,KESTREL_PORT LONG,SERVER_PORT TEXT,ACOUSTIC_LINES YESNO,START_GPS YESNO,AVG_HEAD_METHOD YESNO,LINE_TIME LONG,PT_SIZE LONG,DO_BOTH_COLOR YESNO,BOTH_COLOR LONG,AUTOTRACK YESNO",
      "MAP_LOCATIONS MEMO,MAP_SELECTED YESNO,LINE_COLOR LONG,FILL_COLOR LONG,LABEL_FEATURE LONG,COLOR_SCHEME LONG,START_COLOR LONG,END_COLOR LONG"}
    Dim i As Integer
    ' A column that cannot be added is skipped, as in DataDBB.CheckAndAddFields.
    On Error Resume Next
    For i = 0 To 2
      For Each Col As String In Split(Columns(i), ",")
        ' Split(Col, " ")(0) yields the column name; for example, "PT_SIZE LONG" gives PT_SIZE.
        ' The whole Col text then serves as the column definition for ALTER TABLE.
        If Not DoesSysFieldExist(Tables(i), Split(Col, " ")(0)) Then
          SysDB.Execute("ALTER TABLE " & Tables(i) & " ADD COLUMN " & Col)
        End If
      Next
    Next
  End Sub

  ''' <summary>
  ''' Probes by selecting the column. Any error, such as a missing column or table, jumps to errhand
  ''' and returns False; if the query succeeds, True is returned.
  ''' </summary>
  Public Function DoesSysFieldExist(ByRef inTableName As String, ByRef inFieldName As String) As Boolean
    Dim RST As New ADODB.Recordset
    Dim returnVal As Boolean
    returnVal = False
    On Error GoTo errhand

    RST.Open("SELECT " & inFieldName & " FROM " & inTableName, SysDB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    returnVal = True
    RST.Close()
    Return returnVal
errhand:
    Return returnVal
  End Function

End Class
