' Makes a three-part category code editable in a Windows Forms property grid. CategoryType holds a
' two-character main code and two three-character codes, and its Value property joins or splits
' them as one eight-character string. CategoryConverter shows the object as a comma-separated
' summary and lists its sub-properties in the order given by PropertyOrderAttribute, using
' PropertyOrderPair to sort them. CategoryEdit opens a modal fmCategory dialog on a copy of the
' value, so the edited instance is never changed in place; it is either kept or replaced.
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Class CategoryConverter
    Inherits ExpandableObjectConverter


    ''' <summary>
    ''' Casts value to CategoryType whatever destinationType is, and joins the three parts with
    ''' commas: parts 01, 002 and 003 show as "01, 002, 003".
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        Dim ci As CategoryType = value
        Return String.Format("{0}, {1}, {2}", ci.Main, ci.Prop, ci.PropSub)
    End Function

    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Builds the sub-property list in a fixed order. Each descriptor is paired with its
    ''' PropertyOrder value, or 0 when it has none, and the pairs are sorted. The sorted names go to
    ''' PropertyDescriptorCollection.Sort, which returns a collection in that order. Unmarked
    ''' properties therefore come before Main (1), Prop (2) and PropSub (3), and ties are ordered by
    ''' name.
    ''' </summary>
    Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, _
                ByVal value As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection
        Dim _propertiesCollection As PropertyDescriptorCollection = _
          TypeDescriptor.GetProperties(value, attributes)

        Dim orderArrayList As New ArrayList()
        For Each pd As PropertyDescriptor In _propertiesCollection
            Dim poAttr As PropertyOrderAttribute = _
              CType(pd.Attributes(GetType(PropertyOrderAttribute)), PropertyOrderAttribute)
            If poAttr IsNot Nothing Then
                orderArrayList.Add(New PropertyOrderPair(pd.Name, poAttr.Order))
            Else
                orderArrayList.Add(New PropertyOrderPair(pd.Name, 0))
            End If
        Next
        orderArrayList.Sort()
        ' VB array bounds are upper indices, so Count - 1 gives exactly one slot per pair.
        Dim propertyNames(orderArrayList.Count - 1) As String
        Dim i As Integer = 0
        For Each pop As PropertyOrderPair In orderArrayList
            propertyNames(i) = pop.Name
            i = i + 1
        Next

        Return _propertiesCollection.Sort(propertyNames)
    End Function
End Class
''' <summary>
''' Gives a property the sort key that CategoryConverter.GetProperties reads; lower numbers are
''' listed first.
''' </summary>
Class PropertyOrderAttribute
    Inherits Attribute

    Private _order As Integer
    Public Sub New(ByVal od As Integer)
        _order = od
    End Sub

    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            _order = value
        End Set
    End Property
End Class

''' <summary>
''' Holds a property name and its sort key, and implements IComparable so that ArrayList.Sort can
''' order the pairs.
''' </summary>
Class PropertyOrderPair
    Implements IComparable

    Private _order As Integer
    Private _name As String
    Public Sub New(ByVal n As String, ByVal o As Integer)
        _order = o
        _name = n
    End Sub

    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            _order = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    ''' <summary>
    ''' Orders by Order ascending and falls back to String.Compare on the names when keys are equal.
    ''' So ("B",1) comes before ("A",2), and ("A",1) comes before ("B",1). obj must be a
    ''' PropertyOrderPair, or the CType cast throws.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim pop As PropertyOrderPair = CType(obj, PropertyOrderPair)
        If pop.Order = _order Then
            Return String.Compare(_name, pop.Name)
        ElseIf pop.Order > _order Then
            Return -1
        Else
            Return 1
        End If
    End Function
End Class

''' <summary>
''' Holds a category code in three parts. The parts are read-only in the grid and change only
''' through Value or the CategoryEdit dialog.
''' </summary>
Public Class CategoryType
    Private _main As String = "00"
    Private _prop As String = "000"
    Private _propsub As String = "000"
    ''' <summary>
    ''' Field initializers run in order, so this starts as "00000000", built from the defaults
    ''' above.
    ''' </summary>
    Private _value As String = String.Format("{0}{1}{2}", _main, _prop, _propsub)

    <DisplayName("主類別"), Description("主類別"), [ReadOnly](True), PropertyOrder(1)> Public Property Main() As String
        Get
            Return _main
        End Get

        Set(ByVal value As String)
            _main = value
        End Set
    End Property

    <DisplayName("屬性"), [ReadOnly](True), PropertyOrder(2)> Public Property Prop() As String
        Get
            Return _prop
        End Get

        Set(ByVal value As String)
            _prop = value
        End Set
    End Property

    <DisplayName("副屬性"), [ReadOnly](True), PropertyOrder(3)> Public Property PropSub() As String
        Get
            Return _propsub
        End Get

        Set(ByVal value As String)
            _propsub = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid. The getter rebuilds the eight-character code from the parts on every
    ''' read, so the returned code always matches them.
    ''' </summary>
    <Browsable(False)> Public Property Value() As String
        Get
            _value = String.Format("{0}{1}{2}", _main, _prop, _propsub)
            Return _value
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then Exit Property
            ' Null or shorter input is ignored and every part keeps its value. From eight
            ' characters on, the first eight are split 2/3/3: "01002003" gives Main "01", Prop
            ' "002" and PropSub "003". Any extra characters are not kept once the getter rebuilds
            ' the code.
            If value.Length < 8 Then Exit Property
            _main = value.Substring(0, 2)
            _prop = value.Substring(2, 3)
            _propsub = value.Substring(5, 3)

            _value = value
        End Set
    End Property

    Public Sub New()
    End Sub

End Class

''' <summary>
''' Modal editor that the grid uses for CategoryType properties.
''' </summary>
Class CategoryEdit
    Inherits Drawing.Design.UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As Drawing.Design.UITypeEditorEditStyle
        Return Drawing.Design.UITypeEditorEditStyle.Modal
    End Function

    ''' <summary>
    ''' Works on a copy so the grid's own instance is never mutated. It returns the original object
    ''' when the code is unchanged, which includes a cancelled dialog, a missing editor service, or
    ''' a dialog value under eight characters that the Value setter rejects. Otherwise it returns a
    ''' new CategoryType.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal _value As Object) As Object
        Dim edSvc As IWindowsFormsEditorService = _
            CType(provider.GetService(GetType(IWindowsFormsEditorService)), _
            IWindowsFormsEditorService)
        Dim tv As CategoryType = _value
        Dim newv As New CategoryType
        newv.Value = tv.Value

        If edSvc IsNot Nothing Then
            Using f As New fmCategory
                ' Pass the value to the control
                f.Value = newv.Value
                ' Show this as a modal dialog
                If edSvc.ShowDialog(f) = DialogResult.OK Then
                    newv.Value = f.Value
                End If
            End Using
        End If

        If newv.Value = tv.Value Then
            Return tv
        Else
            Return newv
        End If
    End Function
End Class
