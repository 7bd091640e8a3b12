' Declares the Windows Shell automation Folder, FolderItem and FolderItems objects as late-bound
' IDispatch COM interfaces, so a folder's items can be listed and items copied into it. Calls are
' dispatched by DispId rather than by declaration order, so each DispId must match the shell's
' own; Items returns a FolderItems whose enumerator is marshalled so For Each can walk it.
Imports System.Runtime.InteropServices
Imports System.Reflection

Namespace Shell32
    <ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("BBCBDE60-C3FF-11CE-8350-444553540000"), DefaultMember("Title")>
    Public Interface Folder
        ''' <summary>
        ''' DispId 0 is the dispatch default member, matching the DefaultMember attribute.
        ''' </summary>
        <DispId(0)>
        ReadOnly Property Title() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(&H60020004)> Function Items() As <MarshalAs(UnmanagedType.Interface)> FolderItems
        ''' <summary>
        ''' Both arguments are marshalled as VARIANTs; vOptions may be left out.
        ''' </summary>
        <DispId(&H60020008)> Sub CopyHere(<[In](), MarshalAs(UnmanagedType.Struct)> vItem As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> vOptions As Object)
    End Interface

    <ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("FAC32C80-CBE4-11CE-8350-444553540000"), DefaultMember("Name")>
    Public Interface FolderItem
        <DispId(0)>
        Property Name() As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComImport()>
    <Guid("744129E0-CBE5-11CE-8350-444553540000")>
    <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
    Public Interface FolderItems
        Inherits System.Collections.IEnumerable
        ''' <summary>
        ''' DispId -4 is the standard new-enum member; the custom marshaler wraps the returned
        ''' IEnumVARIANT as a .NET IEnumerator.
        ''' </summary>
        <DispId(-4)>
        Overloads Function GetEnumerator() As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> System.Collections.IEnumerator
    End Interface

End Namespace
