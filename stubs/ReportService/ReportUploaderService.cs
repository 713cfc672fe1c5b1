// Stands in for the vendor's report upload web service (the SOAP service "ReportUploader" that the
// Dash's HTML report upload calls). It listens on this machine, keeps accounts and users in memory
// and writes each uploaded report (HTML, styles and PNG images) to a folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace ReportService
{
    public partial class ReportUploaderService
    {
        static readonly XNamespace Tns = "http://tempuri.org/";
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

        class Account { public string Id, Company, Serial; public List<string> Categories = new List<string>(); }
        class User { public string Id, AccountId, Name; public bool Active = true; }

        readonly HttpListener listener = new HttpListener();
        readonly List<Account> accounts = new List<Account>();
        readonly List<User> users = new List<User>();
        readonly object gate = new object();

        /// <summary>Folder the uploaded reports are written to, one subfolder per report id.</summary>
        public string ReportsFolder { get; }
        /// <summary>How many users each account may have.</summary>
        public int LicensesPerAccount { get; set; } = 5;
        /// <summary>Categories every new account starts with.</summary>
        public List<string> DefaultCategories { get; } = new List<string>();

        public ReportUploaderService(string prefix, string reportsFolder)
        {
            ReportsFolder = reportsFolder;
            listener.Prefixes.Add(prefix);
        }

        public void Start()
        {
            Directory.CreateDirectory(ReportsFolder);
            listener.Start();
            listener.BeginGetContext(OnContext, null);
        }

        public void Stop() { listener.Close(); }

        void OnContext(IAsyncResult ar)
        {
            HttpListenerContext ctx;
            try { ctx = listener.EndGetContext(ar); } catch { return; }
            listener.BeginGetContext(OnContext, null);
            try
            {
                var request = XDocument.Load(ctx.Request.InputStream);
                var call = request.Root.Element(Soap + "Body").Elements().First();
                XElement result;
                lock (gate) result = Dispatch(call);
                var response = new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap),
                    new XElement(Soap + "Body", new XElement(Tns + (call.Name.LocalName + "Response"), result))));
                Reply(ctx, 200, response);
            }
            catch (Exception ex)
            {
                var fault = new XDocument(new XElement(Soap + "Envelope", new XElement(Soap + "Body",
                    new XElement(Soap + "Fault", new XElement("faultcode", "soap:Server"), new XElement("faultstring", ex.Message)))));
                Reply(ctx, 500, fault);
            }
        }

        static void Reply(HttpListenerContext ctx, int status, XDocument doc)
        {
            var bytes = Encoding.UTF8.GetBytes(doc.Declaration + doc.ToString(SaveOptions.DisableFormatting));
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        static string Arg(XElement call, string name) => (string)call.Element(Tns + name);

        XElement Dispatch(XElement call)
        {
            string op = call.Name.LocalName;
            XElement Result(params object[] content) => new XElement(Tns + (op + "Result"), content);
            Account acct;
            switch (op)
            {
                case "ValidateUser":
                    return Result(accounts.Any(a => a.Serial == Arg(call, "SerialNumber")) ? "Valid" : "SerialNumberNotFound");
                case "GetSNExpirationDate":
                    return Result(accounts.Any(a => a.Serial == Arg(call, "SerialNumber")) ? DateTime.MaxValue.ToString("s") : "");
                case "AccountExists":
                    acct = accounts.FirstOrDefault(a => a.Serial == Arg(call, "SerialNumber"));
                    return Result(acct?.Id ?? "");
                case "CreateAccount":
                    var a1 = call.Element(Tns + "Account");
                    acct = new Account { Id = Guid.NewGuid().ToString(), Company = (string)a1.Element(Tns + "CompanyName"), Serial = (string)a1.Element(Tns + "SerialNumber") };
                    acct.Categories.AddRange(DefaultCategories);
                    accounts.Add(acct);
                    return Result(AccountXml(acct));
                case "GetNumberOfLicenses":
                    return Result(accounts.Any(a => a.Id == Arg(call, "AccountId")) ? LicensesPerAccount : 0);
                case "GetAccountUsers":
                    return Result(users.Where(u => u.AccountId == Arg(call, "AccountIdString")).Select(u => new XElement(Tns + "User", UserXml(u))));
                case "UserExists":
                    return Result(FindUser(Arg(call, "SerialNumber"), Arg(call, "Name"))?.Id ?? "");
                case "IsUserActive":
                    return Result(FindUser(Arg(call, "SerialNumber"), Arg(call, "Name"))?.Active == true ? "true" : "false");
                case "CreateUser":
                    var u1 = call.Element(Tns + "User");
                    var user = new User { Id = Guid.NewGuid().ToString(), AccountId = (string)u1.Element(Tns + "AccountId"), Name = (string)u1.Element(Tns + "Name") };
                    users.Add(user);
                    return Result(UserXml(user));
                case "GetCategoriesByAccountId":
                    acct = accounts.FirstOrDefault(a => a.Id == Arg(call, "AccountId"));
                    return Result((acct?.Categories ?? new List<string>()).Select(c => new XElement(Tns + "string", c)));
                case "UploadHTML":
                    return Result(Upload(Arg(call, "AccountId"), Arg(call, "UserId"), call.Element(Tns + "Page")));
                default:
                    throw new InvalidOperationException("Unknown operation " + op);
            }
        }

        User FindUser(string serial, string name)
        {
            var acct = accounts.FirstOrDefault(a => a.Serial == serial);
            return acct == null ? null : users.FirstOrDefault(u => u.AccountId == acct.Id && u.Name == name);
        }

        static object[] AccountXml(Account a) => new object[] {
            new XElement(Tns + "AccountId", a.Id), new XElement(Tns + "CompanyName", a.Company), new XElement(Tns + "SerialNumber", a.Serial) };

        static object[] UserXml(User u) => new object[] {
            new XElement(Tns + "UserId", u.Id), new XElement(Tns + "AccountId", u.AccountId), new XElement(Tns + "Name", u.Name), new XElement(Tns + "IsActive", u.Active ? "true" : "false") };

        // Status names follow the client's ReturnStatus enumeration.
        object[] Upload(string accountId, string userId, XElement page)
        {
            var acct = accounts.FirstOrDefault(a => a.Id == accountId);
            var user = users.FirstOrDefault(u => u.Id == userId && u.AccountId == accountId);
            if (acct == null) return Status("SerialNumberNotFound", "Unknown account");
            if (user == null || !user.Active) return Status("ErrorValidatingUser", "Unknown or inactive user");
            if (page == null) return Status("Exception", "No page");

            string id = (string)page.Element(Tns + "id");
            if (string.IsNullOrEmpty(id) || id.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) id = Guid.NewGuid().ToString();
            string folder = Path.Combine(ReportsFolder, id);
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "report.html"), (string)page.Element(Tns + "html") ?? "");
            File.WriteAllText(Path.Combine(folder, "styles.css"), (string)page.Element(Tns + "styles") ?? "");
            var info = new StringBuilder();
            foreach (var name in new[] { "title", "category", "Size", "RemoteComputerName", "DatabaseName", "UserName" })
                info.AppendLine(name + "=" + (string)page.Element(Tns + name));
            File.WriteAllText(Path.Combine(folder, "report.txt"), info.ToString());
            int n = 0;
            foreach (var image in page.Element(Tns + "Images")?.Elements(Tns + "WebImage") ?? Enumerable.Empty<XElement>())
                File.WriteAllBytes(Path.Combine(folder, "image" + (n++) + ".png"), Convert.FromBase64String((string)image.Element(Tns + "Data") ?? ""));
            string category = (string)page.Element(Tns + "category");
            if (!string.IsNullOrEmpty(category) && !acct.Categories.Contains(category)) acct.Categories.Add(category);
            return Status("Success", "");
        }

        static object[] Status(string status, string message) => new object[] {
            new XElement(Tns + "Status", status), new XElement(Tns + "ExceptionMessage", message) };
    }

    static class Program
    {
        // ReportService [prefix] [folder] [category...]: serves until Enter or end of input.
        static void Main(string[] args)
        {
            string prefix = args.Length > 0 ? args[0] : "http://localhost:8731/";
            string folder = args.Length > 1 ? args[1] : Path.Combine(Path.GetTempPath(), "DashReports");
            var service = new ReportUploaderService(prefix, folder);
            service.DefaultCategories.AddRange(args.Skip(2));
            service.Start();
            Console.WriteLine("Report service on " + prefix + ", reports in " + folder);
            if (Console.ReadLine() == null) System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            service.Stop();
        }
    }
}
