// A stand-in for the signer ActiveX control (ProgId MSCAPICOMSignerV2.MSCAPICOMWrapperV2), a
// Windows COM control that can't be had here. It keeps its flags without showing a dialog and
// signs with the first certificate of the current user's personal store that has a private key.
namespace SignerStandIn {
    using System;
    using System.Runtime.InteropServices;
    using System.Security.Cryptography.Pkcs;
    using System.Security.Cryptography.X509Certificates;
    using System.Text;
    using MSCAPICOMSignerV2;

    [ProgId("MSCAPICOMSignerV2.MSCAPICOMWrapperV2")]
    public class MSCAPICOMWrapperV2StandIn : MSCAPICOMWrapperV2___v0 {
        private bool useOnlyHERMESCertificates;
        private bool isUtf8Encoded;
        private bool transformToBase64;
        private bool viewData;

        public string SignedData { get; private set; } = "";

        public string ErrMessage { get; private set; } = "";

        public string OCXVersion => "stand-in";

        public bool UseOnlyHERMESCertificates(ref bool aValue) => useOnlyHERMESCertificates = aValue;

        public bool IsUtf8Encoded(ref bool aValue) => isUtf8Encoded = aValue;

        public bool TransformToBase64(ref bool aValue) => transformToBase64 = aValue;

        public bool ViewData(ref bool aValue) => viewData = aValue;

        public string GetBase64FormattedString() => SignedData;

        /// <summary>
        /// Signs the text's bytes as PKCS#7 with the content attached: 1 with the Base64 in
        /// SignedData, 0 with the reason in ErrMessage.
        /// </summary>
        public byte Sign(ref string UnsignedData) {
            SignedData = "";
            var store = new X509Store(StoreName.My, StoreLocation.CurrentUser);
            try {
                store.Open(OpenFlags.ReadOnly);
                foreach (X509Certificate2 cert in store.Certificates) {
                    if (!cert.HasPrivateKey || (useOnlyHERMESCertificates && cert.Issuer.IndexOf("HERMES", StringComparison.OrdinalIgnoreCase) < 0))
                        continue;
                    byte[] data = (isUtf8Encoded ? Encoding.UTF8 : Encoding.Default).GetBytes(UnsignedData);
                    var cms = new SignedCms(new ContentInfo(data), false);
                    cms.ComputeSignature(new CmsSigner(cert));
                    SignedData = Convert.ToBase64String(cms.Encode());
                    return 1;
                }
                ErrMessage = useOnlyHERMESCertificates ? "No HERMES certificate with a private key in the personal store." : "No certificate with a private key in the personal store.";
            } catch (Exception ex) {
                ErrMessage = ex.Message;
            } finally {
                store.Close();
            }
            return 0;
        }
    }
}
