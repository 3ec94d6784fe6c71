namespace MSCAPICOMSignerV2 {
    using System.Runtime.InteropServices;

    /// <summary>
    /// The coclass interface: the default interface with the control's events, created as
    /// MSCAPICOMWrapperV2Class.
    /// </summary>
    [ComImport()]
    [Guid("5DA166C9-4794-4C51-8B9F-F938B6CE1589")]
    [CoClass(typeof(MSCAPICOMWrapperV2Class))]
    public interface MSCAPICOMWrapperV2 : _MSCAPICOMWrapperV2, __MSCAPICOMWrapperV2_Event {
    }
}
