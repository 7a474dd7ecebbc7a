Imports System.Resources

Module Variables

    ''' <summary>
    ''' Strings of the current action. Each action, and each designer's Loaded handler, assigns it
    ''' before use; the forms read it in their Load handler without setting it.
    ''' </summary>
    Public RM As ResourceManager = Nothing

    ''' <summary>
    ''' Added by every action to its References, after Npgsql.dll: the module runs on Npgsql 5, a
    ''' .NET Standard 2.0 library, so the generated program compiles against the netstandard facade
    ''' and needs Npgsql's own dependencies beside Npgsql.dll (both in this plug-in's folder).
    ''' </summary>
    Public ReadOnly NpgsqlReferences As String() = {
        "netstandard, Version=2.0.0.0, Culture=neutral, PublicKeyToken=cc7b13ffcd2ddd51", "Microsoft.Bcl.AsyncInterfaces.dll",
        "System.Buffers.dll", "System.Memory.dll", "System.Numerics.Vectors.dll", "System.Runtime.CompilerServices.Unsafe.dll",
        "System.Text.Encodings.Web.dll", "System.Text.Json.dll", "System.Threading.Channels.dll",
        "System.Threading.Tasks.Extensions.dll", "System.ValueTuple.dll"}

End Module
