namespace MSCAPICOMSignerV2 {
    using System.Runtime.InteropServices;

    /// <summary>
    /// The events interface: ties the source interface to the provider that connects to it.
    /// </summary>
    [ComEventInterface(typeof(__MSCAPICOMWrapperV2), typeof(__MSCAPICOMWrapperV2_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __MSCAPICOMWrapperV2_Event {
    }
}
