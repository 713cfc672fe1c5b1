/*
 * Holds a proxy's switch, address, port, credentials and HTTP protocol version as public fields,
 * which XmlSerializer writes as part of AppSettings.Proxy.
 */
using Norreren.SalesCloser.Shared;

namespace Norreren.SalesCloser.ConfigurationManager
{
	public class ProxySettings
	{
		public bool Enabled;
		public string Address;
		public string Port;
		public bool AuthorizationRequired;
		public string ProxyUserName;
		public Password ProxyPassword;
		public HttpProtocolVersion ProtocolVersion;

		//Constructor
		public ProxySettings()
		{
			Enabled = false;
			Address = "";
			Port = "";
			AuthorizationRequired = false;
			ProxyUserName = "";
			// Even the default holds a Password object built from "", so ProxyPassword is not
			// null; ProtocolVersion takes the enum's default value.
			ProxyPassword = new Password("");
			ProtocolVersion = default(HttpProtocolVersion);
		}

		public ProxySettings(bool isEnabled, string address, string port, bool isAuthorizationRequired, string userName, string pwd, HttpProtocolVersion ver)
		{
			Enabled = isEnabled;
			Address = address;
			Port = port;
			AuthorizationRequired = isAuthorizationRequired;
			ProxyUserName = userName;
			ProxyPassword = new Password(pwd);
			ProtocolVersion = ver;
		}

	}
}
