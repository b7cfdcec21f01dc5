Imports System.Reflection

' What the UI tests share: reading a form's controls and members, calling its handlers, and
' processing messages while a panel loads.
Public Module Ui
    ''' <summary>A Friend control (WithEvents property) or private member, looked up through the base types.</summary>
    Public Function Member(o As Object, name As String) As Object
        Const flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim t = o.GetType()
        While t IsNot Nothing
            Dim p = t.GetProperty(name, flags Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o)
            Dim f = t.GetField(name, flags Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    ''' <summary>Calls the handler the designer or InitControls wires.</summary>
    Public Sub Raise(o As Object, handler As String, ParamArray args() As Object)
        o.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Sub

    ''' <summary>Processes messages until the condition holds (background loads finish here).</summary>
    Public Function Pump(cond As Func(Of Boolean), Optional seconds As Integer = 15) As Boolean
        Dim stopAt = Date.Now.AddSeconds(seconds)
        While Not cond() AndAlso Date.Now < stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return cond()
    End Function

    ''' <summary>The first control of the type under root.</summary>
    Public Function Find(Of T As Control)(root As Control) As T
        For Each c As Control In root.Controls
            If TypeOf c Is T Then Return DirectCast(c, T)
            Dim inner = Find(Of T)(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Function Descendants(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function
End Module
