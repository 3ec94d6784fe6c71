namespace AxMSCAPICOMSignerV2 {
    using System.ComponentModel;
    using System.Windows.Forms;
    using Microsoft.VisualBasic;
    using MSCAPICOMSignerV2;

    /// <summary>
    /// The form's signer control. A plain Control rather than an AxHost, which can't be shown off
    /// Windows: each call goes on to the object made from the control's ProgId when first needed.
    /// </summary>
    public class AxMSCAPICOMWrapperV2 : Control, ISupportInitialize {

        private MSCAPICOMWrapperV2___v0 ocx;

        public AxHost.State OcxState { get; set; }

        public void BeginInit() {
        }

        public void EndInit() {
        }

        private MSCAPICOMWrapperV2___v0 Ocx {
            get {
                if (ocx == null)
                    ocx = (MSCAPICOMWrapperV2___v0)Interaction.CreateObject("MSCAPICOMSignerV2.MSCAPICOMWrapperV2");
                return ocx;
            }
        }

        public virtual string SignedData {
            get { return Ocx.SignedData; }
        }

        public virtual string ErrMessage {
            get { return Ocx.ErrMessage; }
        }

        public virtual bool UseOnlyHERMESCertificates(ref bool aValue) {
            return Ocx.UseOnlyHERMESCertificates(ref aValue);
        }

        public virtual byte Sign(ref string unsignedData) {
            return Ocx.Sign(ref unsignedData);
        }

        public virtual bool IsUtf8Encoded(ref bool aValue) {
            return Ocx.IsUtf8Encoded(ref aValue);
        }

        public virtual bool ViewData(ref bool aValue) {
            return Ocx.ViewData(ref aValue);
        }
    }
}
