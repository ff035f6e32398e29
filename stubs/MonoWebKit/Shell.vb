' Part of the stand-in browser engine: the build step that writes mono-webkit.dll, the assembly that Mono loads.
Namespace Mono.WebKit

    ''' <summary>
    ''' Run after the build, in the output folder: writes mono-webkit.dll, whose class Mono.WebKit.WebBrowser is an Engine that
    ''' implements IWebBrowser by calling the Engine member of the same name. Visual Basic can't write that class itself, for no
    ''' Visual Basic event can take CreateNewWindow's delegate.
    ''' </summary>
    Public Module Shell
        Public Sub Main()
            Dim assembly = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("mono-webkit"), Emit.AssemblyBuilderAccess.Save)
            Dim shell = assembly.DefineDynamicModule("mono-webkit", "mono-webkit.dll").DefineType("Mono.WebKit.WebBrowser", TypeAttributes.Public, GetType(Engine), {GetType(IWebBrowser)})
            shell.DefineDefaultConstructor(MethodAttributes.Public)
            For Each member In GetType(IWebBrowser).GetMethods()
                Dim types = member.GetParameters().Select(Function(parameter) parameter.ParameterType).ToArray()
                Dim forward = shell.DefineMethod("IWebBrowser." & member.Name, MethodAttributes.Private Or MethodAttributes.Virtual Or MethodAttributes.Final Or MethodAttributes.HideBySig Or MethodAttributes.NewSlot, member.ReturnType, types)
                Dim il = forward.GetILGenerator()
                For i = 0 To types.Length
                    il.Emit(Emit.OpCodes.Ldarg, CShort(i))
                Next
                il.Emit(Emit.OpCodes.Call, GetType(Engine).GetMethod(member.Name, types))
                il.Emit(Emit.OpCodes.Ret)
                shell.DefineMethodOverride(forward, member)
            Next
            shell.CreateType()
            assembly.Save("mono-webkit.dll")
        End Sub
    End Module

End Namespace
