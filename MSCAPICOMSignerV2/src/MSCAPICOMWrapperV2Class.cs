/*
 * Declares the managed face of a COM control class. None of its extern methods has a C# body, so
 * the runtime forwards each call through the COM object's _MSCAPICOMWrapperV2 interface. Each
 * parameter is marshaled both ways, so the caller's bool or string may come back changed.
 */
namespace MSCAPICOMSignerV2 {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The Guid is the class id the runtime uses to create the COM object, so it must match the
    /// registered class.
    /// </summary>
    [ComImport()]
    [Guid("4ED785E6-D6ED-49B9-B54E-7D3C41C051EA")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("MSCAPICOMSignerV2.__MSCAPICOMWrapperV2\0\0")]
    public class MSCAPICOMWrapperV2Class : _MSCAPICOMWrapperV2, MSCAPICOMWrapperV2, __MSCAPICOMWrapperV2_Event {
        [DispId(1610809347)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        public virtual extern bool UseOnlyHERMESCertificates([In, Out] ref bool aValue);
        
        /// <summary>
        /// The BStr string is sent out and copied back, so the caller's variable can hold a
        /// different string after Sign returns; the result itself is a single byte.
        /// </summary>
        [DispId(1610809348)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        public virtual extern byte Sign([In, Out, MarshalAs(UnmanagedType.BStr)] ref string UnsignedData);
        
        [DispId(1610809353)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        public virtual extern bool IsUtf8Encoded([In, Out] ref bool aValue);
        
        [DispId(1610809354)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        public virtual extern bool TransformToBase64([In, Out] ref bool aValue);
        
        [DispId(1610809355)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        public virtual extern string GetBase64FormattedString();
        
        [DispId(1610809356)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        public virtual extern bool ViewData([In, Out] ref bool aValue);
    }
}
