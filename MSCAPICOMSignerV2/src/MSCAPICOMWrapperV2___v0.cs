/*
 * Describes a hidden imported COM interface with three read-only string properties, SignedData,
 * ErrMessage and OCXVersion. It also has the same six methods and dispatch ids as
 * _MSCAPICOMWrapperV2. Because the interface is imported, the order of declarations fixes its
 * vtable slots, so members must keep this order to line up with the COM object.
 */
namespace MSCAPICOMSignerV2 {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ComImport()]
    [Guid("3E3196CD-EF4F-4D0F-B58F-EF1F3608A78B")]
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public interface MSCAPICOMWrapperV2___v0 {

        /// <summary>
        /// Each property has only a getter, so callers can only read it. Each BStr result is
        /// converted to a managed string, and a null BSTR comes back as null.
        /// </summary>
        [DispId(1745027074)]
        string SignedData {
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027073)]
        string ErrMessage {
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027072)]
        string OCXVersion {
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// These dispatch ids match those on _MSCAPICOMWrapperV2 and MSCAPICOMWrapperV2Class, since
        /// IDispatch callers find members by id; changing one means changing all three.
        /// </summary>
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
