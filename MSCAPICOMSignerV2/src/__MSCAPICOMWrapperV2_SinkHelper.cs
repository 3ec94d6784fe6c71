/*
 * Holds the cookie that the event provider passes to Unadvise when detaching this sink from the
 * connection point.
 */
namespace MSCAPICOMSignerV2 {
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class __MSCAPICOMWrapperV2_SinkHelper : __MSCAPICOMWrapperV2 {
        
        public int m_dwCookie;

        internal __MSCAPICOMWrapperV2_SinkHelper() {
            m_dwCookie = 0;
        }
    }
}
