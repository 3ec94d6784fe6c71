/*
 * Defines the dual interface that MSCAPICOMWrapperV2Class implements, so its six methods can be
 * reached both through vtable slots and through IDispatch by dispatch id. The declaration order
 * fixes the slot each method takes after the IDispatch methods, so inserting or reordering members
 * would send calls to the wrong entry.
 */
namespace MSCAPICOMSignerV2 {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ComImport()]
    [TypeLibType((TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable))]
    [Guid("5DA166C9-4794-4C51-8B9F-F938B6CE1589")]
    public interface _MSCAPICOMWrapperV2 {

        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool UseOnlyHERMESCertificates([In, Out] ref bool aValue);

        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        byte Sign([In, Out, MarshalAs(UnmanagedType.BStr)] ref string UnsignedData);

        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsUtf8Encoded([In, Out] ref bool aValue);

        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool TransformToBase64([In, Out] ref bool aValue);

        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetBase64FormattedString();

        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool ViewData([In, Out] ref bool aValue);
    }
}
