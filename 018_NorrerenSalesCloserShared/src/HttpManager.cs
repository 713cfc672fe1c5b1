/*
 * Handles license activation against a server over HTTP POST. ActivationRequest is the public
 * entry point: it calls HttpPostRequest, which builds a form-encoded body from the license code, a
 * fixed product code, an ACT version read from the registry and placeholder machine fields, and
 * sets up a proxy from the static ProxySetting. RequestWrapper posts a byte body to a URL, retries
 * after network errors, shows a message box for each known server reply and returns true only for
 * SEAT_ACTIVATED. Errors along the way are rethrown as CommunicationException with localized text.
 */
using System;
using System.Net;
using System.IO;
using System.Data;
using System.Text;
using System.Windows.Forms;
using Norreren.Logging;
using Norreren.SalesCloser.ConfigurationManager;

namespace Norreren.SalesCloser.Shared
{
    public enum PostResponses
    {
        EMPTY_PRODUCT_CODE,
        EMPTY_LICENSE_CODE,
    };

    public class HttpManager
    {
        /// <summary>
        /// Shared logger for all instances; RequestWrapper uses it to log each retry.
        /// </summary>
        private static ILogger log = LogManager.GetLogger("SalesCloser");

        /// <summary>
        /// Static, so one proxy configuration is shared by every HttpManager; when it is null or
        /// disabled, requests go out without a proxy.
        /// </summary>
        private static ProxySettings m_proxySettings = null;
        public static ProxySettings ProxySetting
        {
            get
            {
                return m_proxySettings;
            }
            set
            {
                m_proxySettings = value;
            }
        }

        /// <summary>
        /// A value of 1 selects the reseller wording of the generic error message in
        /// RequestWrapper; any other value selects the regular wording.
        /// </summary>
        int userMode = 0;

        public HttpManager(int mode)
        {
            this.userMode = mode;
        }

        /// <summary>
        /// Posts the body and interprets the plain-text reply. It returns true only when the reply
        /// is exactly SEAT_ACTIVATED, and it shows a message box for every reply it reads.
        /// </summary>
        private bool RequestWrapper(string url, WebProxy proxy, byte[] bytePostData)
        {
            HttpWebRequest postReq = null;
            HttpWebResponse postRes = null;

            // Let the operating system choose the TLS protocol version
            // following added to avoid exception: The underlying connection was closed: An unexpected error occurred on a send..
            System.Net.ServicePointManager.Expect100Continue = true;
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.SystemDefault;

            // With iRetryMax at 5, there are at most six attempts: after five WebExceptions
            // iRetryCount reaches 5, and the sixth failure rethrows. There is no delay between
            // attempts.
            int iRetryCount = 0;
            bool isValid = false;
            int iRetryMax = 5;

            bool flag = false;
            while (!flag)
            {
                try
                {
                    // A fresh request is created on every pass because a sent HttpWebRequest
                    // cannot be sent again.
                    postReq = (HttpWebRequest)WebRequest.Create(url);

                    if (proxy != null)
                    {
                        //in case we use proxy:
                        postReq.Proxy = proxy;

                        postReq.ProtocolVersion = HttpVersion.Version10;
                    }

                    //4. Prepare request message
                    postReq.Method = "POST";
                    // ContentLength has to match the bytes written below and has to be set before
                    // GetRequestStream is called.
                    postReq.ContentLength = bytePostData.Length;
                    postReq.ContentType = "application/x-www-form-urlencoded; charset=utf-8";
                    postReq.Accept = "*/*";

                    //5. fill request body (Write the POST data to the Request Stream)
                    Stream stmRequest = postReq.GetRequestStream();
                    stmRequest.Write(bytePostData, 0, bytePostData.Length);
                    stmRequest.Flush();
                    // Closing the stream completes the body before GetResponse is called.
                    stmRequest.Close();

                    //6. Get Response from the Server
                    postRes = (HttpWebResponse)postReq.GetResponse();

                    //7. Convert the Response to String datatype
                    string response = "";
                    using (StreamReader postResStreamReader = new StreamReader(postRes.GetResponseStream()))
                    {
                        response = postResStreamReader.ReadToEnd();
                        postResStreamReader.Close();
                    }

                    // Do the necessary actions for different statuss

                    if (response.Equals("EMPTY_LICENSE_CODE"))
                    {
                        // Replies are matched by exact, case-sensitive equality, so any extra
                        // whitespace sends a reply to the generic branch at the end.
                        GlobalUtils.Message(GlobalUtils.getResourceString("warn.license.activate.empty"), GlobalUtils.getResourceString("msg.app.name"), MessageBoxIcon.Exclamation);
                    }
                    else if (response.Equals("FORMAT_ERROR_LICENSE_CODE"))
                    {
                        GlobalUtils.Message(GlobalUtils.getResourceString("warn.license.activate.format.notvalid"), GlobalUtils.getResourceString("msg.app.name"), MessageBoxIcon.Exclamation);
                    }
                    else if (response.Equals("ACTIVATE_FAIL_ALL_SEATS_USED"))
                    {
                        GlobalUtils.Message(GlobalUtils.getResourceString("warn.license.activate.seats.used"), GlobalUtils.getResourceString("msg.app.name"), MessageBoxIcon.Exclamation);
                    }
                    else if (response.Equals("ACTIVATE_FAIL_LICENSE_CODE_VERIFICATION_FAIL"))
                    {
                        GlobalUtils.Message(GlobalUtils.getResourceString("warn.license.activate.notvalid"), GlobalUtils.getResourceString("msg.app.name"), MessageBoxIcon.Exclamation);
                    }
                    else if (response.Equals("SEAT_ACTIVATED"))
                    {
                        isValid = true;
                        GlobalUtils.Message(GlobalUtils.getResourceString("msg.license.activate.ok"));
                    }
                    else
                    {
                        // An unrecognized reply is appended raw to the localized generic message.
                        if (this.userMode == 1)
                            GlobalUtils.Message(GlobalUtils.getResourceString("warn.license.activate.generalerror.reseller") + response, GlobalUtils.getResourceString("msg.app.name"), MessageBoxIcon.Exclamation);
                        else
                            GlobalUtils.Message(GlobalUtils.getResourceString("warn.license.activate.generalerror.regular") + response, GlobalUtils.getResourceString("msg.app.name"), MessageBoxIcon.Exclamation);
                    }

                    // Set after any reply is read, including a rejection, so only WebExceptions
                    // cause another attempt.
                    flag = true;
                }
                catch (WebException wex)
                {
                    // Exceptions other than WebException are not caught here and propagate on the
                    // first failure.
                    if (iRetryCount < iRetryMax)
                    {
                        iRetryCount++;
                        log.Warn("\tRetrying to reach the server ...");
                    }
                    else
                        throw wex;
                }
            }

            return isValid;
        }

        /// <summary>
        /// Prepares the http post data for the activation server
        /// </summary>
        /// <returns></returns>
        private bool HttpPostRequest(String licenseCode)
        {
            HttpWebResponse postRes = null;

            StringBuilder postData = null;
            WebProxy proxy = null;

            //2. init with predefine variable
            byte[] bytePostData; //data pass over http post request

            // The product code is fixed; client_version is an empty string when GetActVersion
            // cannot map the installed version.
            string productCode = "SALCLO"; // default set to SALCLO

            string actVersion = GetActVersion();

            // These four fields are always sent as the literal _notfound_.
            string machineName = "_notfound_";
            string username = "_notfound_";
            string motherboardserial = "_notfound_";
            string systemdriveserial = "_notfound_";

            bool true_flag = false;

            try
            {
                if (ProxySetting != null)
                {
                    if (ProxySetting.Enabled)
                    {
                        // Convert.ToInt16 throws OverflowException for a port above 32767, and the
                        // general catch below turns that into a CommunicationException.
                        proxy = new WebProxy(ProxySetting.Address, Convert.ToInt16(ProxySetting.Port));

                        if (ProxySetting.AuthorizationRequired)
                        {
                            // The stored proxy password is passed through getDecryptedText before
                            // it is used as the credential.
                            proxy.Credentials = new NetworkCredential(ProxySetting.ProxyUserName, ProxySetting.ProxyPassword.getDecryptedText());
                        }
                    }
                }

                //3.Request body. This is the data you want to pass to the URL
                postData = new StringBuilder();
                // Fields are joined as name=value pairs separated by &. For example, licenseCode
                // ABC with version ACTV16 gives
                // license_code=ABC&product_code=SALCLO&client_version=ACTV16&machine_name=_notfound_
                // and so on.
                postData.Append("license_code=" + licenseCode);
                postData.Append("&product_code=" + productCode);
                postData.Append("&client_version=" + actVersion);
                postData.Append("&machine_name=" + machineName);
                postData.Append("&user_name=" + username);
                postData.Append("&motherboard_serial=" + motherboardserial);
                postData.Append("&systemdrive_serial=" + systemdriveserial);
                //4. Encoding
                UTF8Encoding encoding = new UTF8Encoding();
                // UTF-8 matches the charset declared in the request's ContentType.
                bytePostData = encoding.GetBytes(postData.ToString());
            }
            catch (WebException wex)
            {
                // Response is null when the failure produced no HTTP response; in that case only
                // the localized text is used, without wex.Message.
                postRes = (HttpWebResponse)wex.Response;

                string connectionFailedMsg = "";
                if (postRes == null)
                    connectionFailedMsg = String.Format(GlobalUtils.getResourceString("http.connection.failed"));
                else
                    connectionFailedMsg = String.Format(GlobalUtils.getResourceString("http.connection.failed") + " " + wex.Message);

                throw new CommunicationException(connectionFailedMsg);
            }
            catch (Exception e)
            {
                // Any other failure is rewrapped with the localized connection-failed text
                // followed by the original message.
                throw new CommunicationException(String.Format(GlobalUtils.getResourceString("http.connection.failed") + " " + e.Message));
            }
            finally
            {
                // Closes the response taken from the WebException, if there was one.
                if (postRes != null) postRes.Close();
            }

            return true_flag;
        }

        private String GetActVersion()
        {
            // Reads ProductID from ACT's install key and also passes the Wow6432Node path. If the
            // value is not a string, the cast throws; because GetActVersion runs outside
            // HttpPostRequest's try block, that exception reaches ActivationRequest's catch.
            object objValue = GlobalUtils.getRegistryValue(@"Software\ACT\Install", "ProductID", @"Software\Wow6432Node\ACT\Install");
            if (objValue != null)
                return GetActVersionInSalesCloserFormat((String)objValue);
            return "";
        }

        private String GetActVersionInSalesCloserFormat(String actVersion)
        {
            String resultStr = "";

            // Only the prefix is checked: ACT15… maps to SAGEACT2013, ACT16… to ACTV16 and ACT17…
            // to ACTV17. Any other value, for example ACT18, maps to an empty string.
            if (actVersion.StartsWith("ACT15"))
                resultStr = "SAGEACT2013";
            else if (actVersion.StartsWith("ACT16"))
                resultStr = "ACTV16";
            else if (actVersion.StartsWith("ACT17"))
                resultStr = "ACTV17";
            else
                resultStr = ""; // invalid or new ACT version

            return resultStr;
        }

        /// <summary>
        /// Returns HttpPostRequest's result. Any exception, including a CommunicationException
        /// already raised inside, is wrapped again with the localized connection-failed text
        /// prefixed to its message.
        /// </summary>
        public bool ActivationRequest(String strLicenseCode)
        {
            bool isLicenseOk = false;
            HttpWebResponse postRes = null;
            try
            {
                isLicenseOk = this.HttpPostRequest(strLicenseCode);
            }
            catch (Exception e)
            {
                string strConnectionFail = string.Format(GlobalUtils.getResourceString("http.connection.failed")) + e.Message;

                throw new CommunicationException(strConnectionFail);
            }
            finally
            {
                if (postRes != null) postRes.Close();
                postRes = null;
            }

            return isLicenseOk;
        }
    }
}
