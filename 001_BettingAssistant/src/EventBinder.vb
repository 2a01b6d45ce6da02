' Compiles C# source at run time so that a handler can be added to or removed from an event chosen
' by name on any object. CreateEventBinders writes one class per name, each with dynamic += and -=
' on that event, compiles them together in memory, and wraps an instance of each in an EventBinder
' keyed by name. AddHandler and RemoveHandler forward to that instance; dispose clears it.
Imports System.CodeDom.Compiler
Imports Microsoft.CSharp
Imports System.Text

Public NotInheritable Class EventBinder
    Implements IEventBinder
    Private _Name As String
    Private _event As IEventBinder
    ''' <summary>
    ''' Private, so instances come only from CreateEventBinders.
    ''' </summary>
    Private Sub New(name As String, [event] As IEventBinder)
        _Name = name
        _event = [event]
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    Public Sub [AddHandler]([source] As Object, [delegate] As System.Delegate) Implements IEventBinder.AddHandler
        _event.AddHandler([source], [delegate])
    End Sub

    Public Sub [RemoveHandler]([source] As Object, [delegate] As System.Delegate) Implements IEventBinder.RemoveHandler
        _event.RemoveHandler([source], [delegate])
    End Sub

    Public Shared Function CreateEventBinders(names As String()) As Dictionary(Of String, EventBinder)
        Using cp As CodeDomProvider = New CSharpCodeProvider
            Dim cplist As New CompilerParameters With {
                .GenerateInMemory = True
            }
            ' The running assembly is referenced so generated classes can implement IEventBinder;
            ' Microsoft.CSharp.dll supports the dynamic keyword.
            cplist.ReferencedAssemblies.AddRange({"System.dll", "System.Core.dll", Reflection.Assembly.GetExecutingAssembly.Location, "Microsoft.CSharp.dll"})
            ' Format "N" gives 32 hex digits with no hyphens, so the suffix is valid in a class
            ' name and distinct per compile.
            Dim uniqueId As String = Guid.NewGuid.ToString("N")
            Dim sb As New StringBuilder
            sb.Append("using System;" & vbCrLf & vbCrLf & "namespace DynamicEvent {" & vbCrLf)
            For Each name As String In names
                ' For "Click" this emits class ClickEvent{guid} whose AddHandler runs source.Click
                ' += del, bound at run time; braces are doubled to escape String.Format.
                sb.Append(String.Format("public class {0}Event{2} : {1}.IEventBinder" & vbCrLf &
                                        "{{" & vbCrLf &
                                        "   public void AddHandler(dynamic source, Delegate del) {{ source.{0} += del; }}" & vbCrLf &
                                        "   public void RemoveHandler(dynamic source, Delegate del) {{ source.{0} -= del; }}" & vbCrLf &
                                        "}}" & vbCrLf, name, GetType(IEventBinder).Namespace, uniqueId))
            Next
            sb.Append("}")

            Dim results As CompilerResults = cp.CompileAssemblyFromSource(cplist, sb.ToString)
            ' A name that is not a valid identifier, or a repeated name, fails compilation and
            ' yields Nothing.
            If results.Errors.Count = 0 Then
                Dim list As New Dictionary(Of String, EventBinder)
                For Each name As String In names
                    ' The type name must match the pattern used when generating the source.
                    Dim obj As Object = Activator.CreateInstance(results.CompiledAssembly.GetType(String.Format("DynamicEvent.{0}Event{1}", name, uniqueId)))
                    list.Add(name, New EventBinder(name, DirectCast(obj, IEventBinder)))
                Next
                Return list
            Else
                Return Nothing
            End If
        End Using
    End Function

    Public Shared Function CreateEventBinder(name As String) As EventBinder
        Return CreateEventBinders(New String() {name})(name)
    End Function

    Public Sub dispose()
        _event = Nothing
    End Sub
End Class
