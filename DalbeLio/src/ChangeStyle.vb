Imports System.ComponentModel

''' <summary>
''' 此类继承了Component基类
''' 并且实现了IExtenderProvider接口
''' 其中一个方法用来决定对象可以扩展那些控件
''' 另外两个方法用来创建属性值的获取与设置
''' </summary>
<ProvideProperty("Selectable", GetType(Control))> _
Public Class ChangeStyle
    Inherits System.ComponentModel.Component
    Implements IExtenderProvider
#Region "Hashtable"
    '用hashtable来记录所有调用过这个属性的控件
    Private hashtable As New Hashtable
#End Region

#Region "CanExtend"
    ''' <summary>
    ''' Only Button controls receive the Selectable property in the designer.
    ''' </summary>
    Public Function CanExtend(ByVal extendee As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
        '只对Button控件可用
        If TypeOf extendee Is Button Then
            Return True
        Else
            ' Any other object, including non-Control components, is refused, so the designer
            ' never offers Selectable on it.
            Return False
        End If
    End Function
#End Region
#Region "GetSelectable"
    ''' <summary>
    ''' DefaultValue True matches the fallback below, so the designer persists only False settings.
    ''' </summary>
    <Description(""), DisplayName("Selectable"), DefaultValue(True)> _
    Public Function GetSelectable(ByVal ctrl As Control) As Boolean
        '定义函数，并且在属性窗口中做相应的描述
        '获取Selectable属性的值
        '当在Hashtable中时，返回值，否则返回true
        If hashtable.ContainsKey(ctrl) Then
            ' The table stores each value boxed as Object, so CBool turns it back into a Boolean.
            Return CBool(hashtable.Item(ctrl))
        Else
            Return True
        End If
    End Function
#End Region
#Region "SetSelectable"
    Public Sub SetSelectable(ByVal ctrl As Control, ByVal value As Boolean)

        '定义函数，用来设置Selectable属性的值
        '当在Hashtable中时，值为true则从hashtable中删除此项，否则更新此项的值；不在时，讲此控件加入hashtable

        If hashtable.ContainsKey(ctrl) Then
            If value = True Then
                ' Removing the entry returns the control to the default, and GetSelectable then
                ' reports True through its fallback.
                hashtable.Remove(ctrl)
            Else
                hashtable(ctrl) = value
            End If
        Else
            ' A first call stores the value even when it is True, and GetSelectable then reads
            ' back the same True.
            hashtable.Add(ctrl, value)
        End If

        ' 调用OnChangeStyle来实现动态改变当前控件的Selectable属性
        OnChangeStyle(ctrl, value)
    End Sub
#End Region
#Region "OnChangeStyle"
    ''' <summary>
    ''' SetStyle is a protected instance method of Control, so it is looked up with the NonPublic
    ''' and Instance flags rather than called directly.
    ''' </summary>
    Private Sub OnChangeStyle(ByVal ctrl As Control, ByVal value As Boolean)
        ' 利用反射调用控件的SetStyle方法，以此来设置控件的Selectable属性值
        Dim mi As Reflection.MethodInfo = ctrl.GetType.GetMethod("SetStyle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' If no such method is found, only the table changes and the control's style is left as it
        ' was.
        If mi IsNot Nothing Then
            ' The arguments are passed in the order SetStyle expects: the ControlStyles flag, then
            ' the Boolean.
            mi.Invoke(ctrl, New Object() {ControlStyles.Selectable, value})
        End If

    End Sub
#End Region

    Private Sub InitializeComponent()

    End Sub
End Class
