namespace MSCAPICOMSignerV2 {
    using System.Runtime.InteropServices;

    /// <summary>
    /// The control's source (event) dispinterface, found by the event provider under this GUID.
    /// </summary>
    [ComImport()]
    [Guid("BE151D51-4060-4D03-9777-6FF0F99BB951")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface __MSCAPICOMWrapperV2 {
    }
}
