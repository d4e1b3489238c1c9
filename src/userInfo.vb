''' <summary>
''' Keeps one user's settings from the userInfo table: the constructor copies the first returned row
''' into the public fields, and AddNew or Update writes those fields back. Both write methods first
''' call SetParam to declare typed parameters on the shared db object, then bind every field to its
''' parameter by name before running their SQL through GetRun.
''' </summary>
Public Class userInfo
    Public staffNo As String = ""
    Public staffName As String = ""
    Public savePath As String = ""
    Public machineNo As String = ""
    Public fontSize As Integer = 12
    Public unitCode As String = ""

    ''' <summary>
    ''' The constructor and both write methods use this same connection object.
    ''' </summary>
    Private db As ADOBase = New NewsEditDB
    ''' <summary>
    ''' This is set to True only when the constructor found a row, so the fields then hold stored
    ''' values rather than defaults.
    ''' </summary>
    Private _FindData As Boolean = False
    Public ReadOnly Property FindData() As Boolean
        Get
            Return _FindData
        End Get
    End Property

    ''' <summary>
    ''' Loads whichever row the query returns first. With an empty table the defaults stay, fontSize
    ''' stays 12 and FindData stays False.
    ''' </summary>
    Public Sub New()
        Dim rs As ADORow = db.GetRow("SELECT * FROM userInfo")
        If Not (rs Is Nothing) Then
            staffNo = rs.Item("staffNo")
            staffName = rs.Item("staffName")
            savePath = rs.Item("savePath")
            machineNo = rs.Item("machineNo")
            fontSize = rs.Item("fontSize")
            unitCode = rs.Item("unitCode")

            _FindData = True
        End If
    End Sub

    ''' <summary>
    ''' Declares the parameter types and maximum lengths, for example 10 for staffNo and 5 for
    ''' unitCode, before any value is bound.
    ''' </summary>
    Public Sub SetParam()
        db.SetParam("@staffNo", SqlDbType.NVarChar, 10)
        db.SetParam("@staffName", SqlDbType.NVarChar, 100)
        db.SetParam("@savePath", SqlDbType.NVarChar, 500)
        ' A single character.
        db.SetParam("@machineNo", SqlDbType.NChar, 1)
        db.SetParam("@fontSize", SqlDbType.Int)
        db.SetParam("@unitCode", SqlDbType.NVarChar, 5)
    End Sub
    ''' <summary>
    ''' Returns whatever GetRun reports for the insert.
    ''' </summary>
    Public Function AddNew() As Boolean
        SetParam()
        db.Param("@staffNo").Value = staffNo
        db.Param("@staffName").Value = staffName
        db.Param("@savePath").Value = savePath
        db.Param("@machineNo").Value = machineNo
        db.Param("@fontSize").Value = fontSize
        db.Param("@unitCode").Value = unitCode

        ' Unlike Update, staffNo is written here as a column value instead of being used to pick a
        ' row.
        Return db.GetRun("INSERT INTO userInfo(staffNo, staffName, savePath, machineNo, fontSize, unitCode) VALUES(@staffNo, @staffName, @savePath, @machineNo, @fontSize, @unitCode)")
    End Function
    ''' <summary>
    ''' Matches on staffNo, so staffNo itself can't be changed here. If no row has this staffNo,
    ''' nothing is updated.
    ''' </summary>
    Public Function Update() As Boolean
        SetParam()
        db.Param("@staffNo").Value = staffNo
        db.Param("@staffName").Value = staffName
        db.Param("@savePath").Value = savePath
        db.Param("@machineNo").Value = machineNo
        db.Param("@fontSize").Value = fontSize
        db.Param("@unitCode").Value = unitCode

        Return db.GetRun("UPDATE userInfo SET staffName=@staffName, savePath=@savePath, machineNo=@machineNo, fontSize=@fontSize, unitCode=@unitCode WHERE staffNo=@staffNo")
    End Function
End Class
