// Stand-in for the SOAP extension attribute that ServicioFTP/Reference.vb puts on PuedepedirMaps
// (EncryptionExtensionAttribute with Encrypt and SOAPTarget). Its extension passes every message
// through unchanged: the server stand-in sends plain replies.
using System;
using System.Web.Services.Protocols;

namespace EllaNex
{
    public enum EncryptMode { Response }

    public enum Target { Soap }

    [AttributeUsage(AttributeTargets.Method)]
    public class EncryptionExtensionAttribute : SoapExtensionAttribute
    {
        public EncryptMode Encrypt { get; set; }
        public Target SOAPTarget { get; set; }
        public override Type ExtensionType { get { return typeof(EncryptionExtension); } }
        public override int Priority { get; set; }
    }

    public class EncryptionExtension : SoapExtension
    {
        public override object GetInitializer(LogicalMethodInfo methodInfo, SoapExtensionAttribute attribute) { return null; }
        public override object GetInitializer(Type serviceType) { return null; }
        public override void Initialize(object initializer) { }
        public override void ProcessMessage(SoapMessage message) { }
    }
}
