using System.Configuration;

namespace Lormetro.Client.net2.Properties
{
    /// <summary>
    /// The client's settings. The licence service address points at this machine, where the
    /// licence service stand-in (stubs/LicenceService) listens; an application configuration file
    /// may set another address.
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [ApplicationScopedSetting]
        [SpecialSetting(SpecialSetting.WebServiceUrl)]
        [DefaultSettingValue("http://localhost:8765/ProductKeyActivationService.asmx")]
        public string Lormetro_Client_net2_Services_ProductKeyActivationService
        {
            get { return (string)this["Lormetro_Client_net2_Services_ProductKeyActivationService"]; }
        }
    }
}
