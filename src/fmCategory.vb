' Dialog for choosing an eight-character code from IPTCCategory through three cascading combo
' boxes: characters 0-1 select the main level, 2-4 the property level and 5-7 the sub level.
' Loading runs LoadMain, which fills its box and calls LoadProp, which in turn calls LoadPropSub.
' Changing a selection reruns the levels below it. Each level preselects the row whose segment
' matches the preset in _value, and the result is read from the sub box.
Option Strict Off

Public Class fmCategory

    ''' <summary>
    ''' One NewsEditDB per dialog serves all its queries.
    ''' </summary>
    Dim db As New NewsEditDB
    Sub New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()
    End Sub
    Public Class ComboBoxItem
        Private _value As String
        Private _text As String

        Sub New(ByVal v As String, ByVal t As String)
            _value = v
            _text = t
        End Sub

        Public Property Value As String
            Get
                Return _value
            End Get
            Set(ByVal v As String)
                _value = v
            End Set
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal v As String)
                _text = v
            End Set
        End Property

        ''' <summary>
        ''' The boxes display ToString, so only the name shows while Value keeps the code.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{1}", _value, _text)
        End Function
    End Class

    ''' <summary>
    ''' Preset used only for the initial selection. It takes effect only if set before the form
    ''' loads, and it needs at least eight characters because each level reads a fixed slice of it.
    ''' </summary>
    Private _value As String = "00000000"
    Public Property Value() As String
        Get
            ' Reads the sub box, not _value, so this throws when that box has no selection, as
            ' after a query returned no rows.
            Dim Item As ComboBoxItem = CType(cbCategorySub.SelectedItem, ComboBoxItem)
            Return Item.Value
        End Get
        Set(ByVal v As String)
            _value = v
        End Set
    End Property

    ''' <summary>
    ''' Receives each row's item and returns its list index, or -1 when LoadProp skips the row.
    ''' </summary>
    Public Delegate Function AddItem(ByVal obj As Object) As Integer

    Public Sub LoadMain()
        cbCategoryMain.Enabled = False
        ' '%000000' keeps only codes whose last six characters are zero, which are the main-level
        ' rows.
        Dim SQL As String = "SELECT CateNo ,CateName FROM IPTCCategory WHERE CateNo like '%000000' ORDER BY CateNo"
        cbCategoryMain.Items.Clear()
        ' Stays 0, the first item, when no row matches the preset; if several rows match, the last
        ' one wins.
        Dim index As Integer = 0
        If SetComboBoxItems(SQL, Function(item As ComboBoxItem)
                                     Dim i As Integer = cbCategoryMain.Items.Add(item)
                                     ' With preset "01234567", the main row starting "01" is
                                     ' preselected.
                                     If item.Value.Substring(0, 2) = _value.Substring(0, 2) Then index = i
                                     Return i
                                 End Function) Then
            cbCategoryMain.Enabled = True
            cbCategoryMain.SelectedIndex = index
            LoadProp()
        End If
    End Sub

    Public Sub LoadProp()
        cbCategoryProperty.Enabled = False
        cbCategorySub.Enabled = False
        Dim mainItem As ComboBoxItem = CType(cbCategoryMain.SelectedItem, ComboBoxItem)
        ' The 2-character prefix also matches the main row and the sub-level rows; the main row
        ' is listed too. Quotes are doubled to keep the value inside the SQL literal.
        Dim SQL As String = String.Format("SELECT CateNo ,CateName FROM IPTCCategory WHERE CateNo like '{0}%' ORDER BY CateNo", mainItem.Value.Substring(0, 2).Replace("'", "''"))
        cbCategoryProperty.Items.Clear()
        Dim index As Integer = 0
        If SetComboBoxItems(SQL, Function(item As ComboBoxItem)
                                     ' Sub-level codes belong to the next box, not this one.
                                     If item.Value.Substring(5, 3) <> "000" Then Return -1
                                     Dim i As Integer = cbCategoryProperty.Items.Add(item)
                                     ' With the same preset, the property row whose characters 2-4
                                     ' are "234" is chosen.
                                     If item.Value.Substring(2, 3) = _value.Substring(2, 3) Then index = i
                                     Return i
                                 End Function) Then
            cbCategoryProperty.Enabled = True
            cbCategoryProperty.SelectedIndex = index
            LoadPropSub()
        End If
    End Sub

    Public Sub LoadPropSub()
        cbCategorySub.Enabled = False
        Dim propItem As ComboBoxItem = CType(cbCategoryProperty.SelectedItem, ComboBoxItem)
        ' The five-character prefix takes in the chosen property row itself, which ends in "000",
        ' plus its sub rows.
        Dim SQL As String = String.Format("SELECT CateNo ,CateName FROM IPTCCategory WHERE CateNo like '{0}%' ORDER BY CateNo", propItem.Value.Substring(0, 5).Replace("'", "''"))
        cbCategorySub.Items.Clear()
        Dim index As Integer = 0
        If SetComboBoxItems(SQL, Function(item As ComboBoxItem)
                                     Dim i As Integer = cbCategorySub.Items.Add(item)
                                     ' With preset "01234567", the sub row ending in "567" is
                                     ' preselected.
                                     If item.Value.Substring(5, 3) = _value.Substring(5, 3) Then index = i
                                     Return i
                                 End Function) Then
            cbCategorySub.Enabled = True
            cbCategorySub.SelectedIndex = index
        End If
    End Sub

    Public Function SetComboBoxItems(ByVal SQL As String, ByVal fn As AddItem) As Boolean
        Dim dt As ADOTable = db.GetTable(SQL)
        ' With no rows the box stays cleared and disabled, and returning False stops the cascade
        ' below it. The callback's return value is never used.
        If dt.Rows.Count > 0 Then
            For Each row As ADORow In dt.Rows
                fn.Invoke(New ComboBoxItem(row.Item("CateNo"), row.Item("CateName")))
            Next
            Return True
        End If
        Return False
    End Function

    Private Sub cbCategoryMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCategoryMain.SelectedIndexChanged
        LoadProp()
    End Sub

    Private Sub cbCategoryProperty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCategoryProperty.SelectedIndexChanged
        LoadPropSub()
    End Sub

    Private Sub fmCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadMain()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        ' Abort closes the modal dialog with a result other than OK.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
End Class
