/*
 * Handles the grid's link cells and a few helpers around them. A click on a link cell takes the
 * row's sub-entity and the column's FieldClass, reads the cell value, and opens the matching
 * activity, opportunity, contact, company, group or custom-table record through __Manager's
 * application UI. __ShowSendEmailForm asks for a recipient, fills an EmailPackage from stored
 * settings and sends the chosen file. After a record form closes, OpenRecord_Callback refreshes
 * the grid and raises __SubEntityFormClosedEvent. Other helpers build activity column indexes,
 * currency format strings and link label editors.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win.FormattedLinkLabel;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinScrollBar;
using KGI.Email;
using Act.Framework.CustomEntities;
using Act.Framework.Contacts;
using Act.Framework.Companies;
using Act.Framework.Opportunities;
using Act.Framework.Groups;
using Act.Framework.Activities;
using Act.Shared.Collections;
using TeldaFen.Grid.Controls;

namespace TeldaFen.Grid
{
	public partial class CSEDataGrid : UserControl
	{
        #region Private Methods

        /// <summary>
        /// Sends the file picked in the recipient dialog as the only attachment, then reports
        /// success, or the error text, in a message box.
        /// </summary>
        private void __ShowSendEmailForm(string strDisplayText)
        {
            string fPath;

            FormEmailSend oEmailForm = new FormEmailSend(strDisplayText);

            // On Cancel the dialog is disposed and the method returns before any setting is read,
            // so nothing is sent.
            if (oEmailForm.ShowDialog() == DialogResult.Cancel) { oEmailForm.Dispose(); return; }

            // The password, token and client settings are stored encrypted and are decrypted here
            // with this instance.
            var crypto = new Crypto(AppInfo.Seed);
            string senderName = AppInfo.GetSetting("EMAIL_SENDER_NAME", "");

            EmailPackage ep = new EmailPackage(false);
            ep.Subject = "Data Export";
            ep.Body = "";
            ep.CC_Address = "";
            ep.From_Address = AppInfo.GetSetting("EMAIL_FROM_ADDRESS", "");
            ep.From_Address_Display = senderName;
            ep.GenerateTable = false;
            ep.FromServer = AppInfo.GetSetting("EMAIL_SERVER", "");
            ep.PasswordEmail = crypto.Decrypt(AppInfo.GetSetting("EMAIL_PASSWORD", ""));
            // Port and security type are parsed with Convert.ToInt32, so a non-numeric stored
            // value throws FormatException.
            ep.FromPort = Convert.ToInt32(AppInfo.GetSetting("EMAIL_PORT", "587"));
            ep.SslSecurityType = Convert.ToInt32(AppInfo.GetSetting("EMAIL_SECURITY_TYPE", "0"));
            ep.UsernameEmail = AppInfo.GetSetting("EMAIL_USERNAME", "");
            ep.ReplyTo_Name = "Reply to " + senderName;
            ep.To_Address = oEmailForm.Email_ToEmail;
            ep.To_Address_Display = oEmailForm.Email_ToName;
            ep.FromIsSecure = Convert.ToBoolean(AppInfo.GetSetting("EMAIL_IS_SECURE", "False"));
            ep.Debug = Convert.ToBoolean(AppInfo.GetSetting("EMAIL_DEBUG", "False"));
            ep.Attachments = new List<string>();
            ep.Attachments.Add(oEmailForm.Email_Filename);

            // The send mode picks the kind of authentication: 0 uses SMTP with the username and
            // password above, 1 an OAuth token, 2 client credentials. Any other value matches no
            // case, so none of these settings are applied.
            switch (Convert.ToInt32(AppInfo.GetSetting("EMAIL_SEND_MODE", "0")))
            {
                case 0:
                    ep.EmailMode = EmailSendMode.Smtp;
                    break;

                case 1:
                    ep.EmailMode = EmailSendMode.OAuth;
                    ep.AccessToken = crypto.Decrypt(AppInfo.GetSetting("EMAIL_ACCESS_TOKEN", ""));
                    ep.RefreshToken = crypto.Decrypt(AppInfo.GetSetting("EMAIL_REFRESH_TOKEN", ""));
                    // The expiry is stored as a tick count, which new DateTime(long) reads back as
                    // ticks.
                    ep.TokenExpiry = new DateTime(Convert.ToInt64(AppInfo.GetSetting("EMAIL_TOKEN_EXPIRY", "")));
                    ep.TokenUser = AppInfo.GetSetting("EMAIL_TOKEN_USER", "");
                    // In OAuth mode the token's user replaces the From address set earlier, so the
                    // sender is the account the token belongs to.
                    ep.From_Address = ep.TokenUser;
                    ep.From_Address_Display = AppInfo.GetSetting("EMAIL_TOKEN_USER_NAME", "");
                    break;

                case 2:
                    ep.EmailMode = EmailSendMode.ClientCredentials;
                    ep.ClientId = crypto.Decrypt(AppInfo.GetSetting("EMAIL_CLIENT_ID", ""));
                    ep.ClientSecret = crypto.Decrypt(AppInfo.GetSetting("EMAIL_CLIENT_SECRET", ""));
                    ep.ClientSecretExpiry = new DateTime(Convert.ToInt64(AppInfo.GetSetting("EMAIL_CLIENT_SECRET_EXPIRY", "")));
                    break;
            }

            // The dialog is disposed only after its recipient and file fields have been copied
            // into the package.
            oEmailForm.Dispose();

            // SendEmail's result is an empty string on success and otherwise the error text that
            // is shown to the user.
            fPath = new Emailer().SendEmail(ep);

            if (fPath != "")
                MessageBox.Show("Email fail to send." + "\n\n" + fPath, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
            else
                MessageBox.Show("Email Sent", AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>
        /// Rebuilds __NoRepoColumns with the indexes of activity columns. Columns without a Field
        /// are skipped and do not advance the index. Example: columns A (plain field), B (no
        /// field), C (activity field) give C the index 1.
        /// </summary>
        private void __MapNoRepositoryColumns()
        {
            this.__NoRepoColumns.Clear();

            int rowIdx = 0;
            foreach (GridColumn column in this.__Columns)
            {
                if (column.Field == null)
                    continue;

                if (column.Field.IsActivity)
                    this.__NoRepoColumns.Add(rowIdx);

                rowIdx++;
            }
        }

        /// <summary>
        /// Builds a currency format string for the current culture, with DataLength zeros after the
        /// decimal point. Example: "#,##0." has 6 characters, so PadRight(6 + 2, '0') gives
        /// "#,##0.00", and pattern 0 with symbol "$" returns "$#,##0.00". Pattern 2 pads to 7
        /// because of its leading space. Patterns other than 0 to 3 return an empty string.
        /// </summary>
        private string __FormatNumber(FieldClass oField)
        {
            NumberFormatInfo oProvider = NumberFormatInfo.CurrentInfo;

            switch (oProvider.CurrencyPositivePattern)
            {
                case 0:
                    return oProvider.CurrencySymbol + "#,##0.".PadRight(6 + oField.DataLength, '0');

                case 1:
                    return "#,##0.".PadRight(6 + oField.DataLength, '0') + oProvider.CurrencySymbol;

                case 2:
                    return oProvider.CurrencySymbol + " #,##0.".PadRight(7 + oField.DataLength, '0');

                case 3:
                    return "#,##0.".PadRight(6 + oField.DataLength, '0') + " " + oProvider.CurrencySymbol;
            }

            return "";
        }

        /// <summary>
        /// Creates the editor used for link columns. The value is treated as a URL, and mnemonics
        /// are off so an ampersand in the value is not read as an access-key marker.
        /// </summary>
        private ColumnLinkLabel __CreateColumnLinkLabel()
        {
            var result = new ColumnLinkLabel();

            result.ScrollBarDisplayStyle = ScrollBarDisplayStyle.Automatic;
            result.Size = new Size(130, 23);
            result.TreatValueAs = TreatValueAs.URL;
            result.UseMnemonic = false;

            return result;
        }

        /// <summary>
        /// e.Context is the clicked grid cell. Its row's list object is the sub-entity and its
        /// column's Tag holds the FieldClass. The checks run in order and the first match wins, so
        /// an activity field is handled before any linked or entity check.
        /// </summary>
        private void __ColumnLinkedLabelValue_Click(object sender, LinkClickedEventArgs e)
        {
            CustomSubEntity oCS = (CustomSubEntity)((UltraGridCell)e.Context).Row.ListObject;
            FieldClass oField = (FieldClass)((UltraGridCell)e.Context).Column.Tag;
            // The activity and custom-table branches parse this value as a Guid, so a value that
            // is not a Guid throws FormatException there.
            string text = Convert.ToString(oField.FieldDescriptor.GetValue(oCS));

            if (oField.IsActivity)
            {
                Activity oActivity = this.__Manager.ActiveDbContext.Activities.GetActivitiesByID(new Guid[] { new Guid(text) })[0];

                this.__Manager.ApplicationUI.ActivityUI.ShowActivity(oActivity, false);
                return;
            }

            if (oField.IsLinkedTo("OPPORTUNITY"))
            {
                Opportunity oOP = (Opportunity)oField.GetLinkedEntity(text);

                this.__Manager.ApplicationUI.OpportunityUI.ShowOpportunity(oOP);
                return;
            }

            // For an opportunity field, the first opportunity tied to the row's sub-entity is
            // shown, not one named by the cell value.
            if (oField.IsOpportunity)
            {
                OpportunityList oList = oCS.GetOpportunities(null);

                if (oList == null || oList.Count <= 0)
                    return;

                this.__Manager.ApplicationUI.OpportunityUI.ShowOpportunity(oList[0]);
                return;
            }

            // A contact field takes the contacts of the sub-entity. A linked field resolves the
            // cell value to one contact and wraps it in a one-item list. Only the first contact is
            // shown, then the detail view opens.
            if (oField.IsLinkedTo("CONTACT") || oField.IsContact)
            {
                ContactList oList = oField.IsContact
                    ? oCS.GetContacts(null)
                    : this.__Manager.ActiveDbContext.Contacts.GetContactAsContactList((Contact)oField.GetLinkedEntity(text));

                if (oList == null || oList.Count <= 0 || this.__Manager.ApplicationUI == null)
                    return;

                this.__Manager.ApplicationUI.ContactUI.ShowContact(oList[0]);
                this.__Manager.ApplicationUI.ContactUI.ShowDetailView();
                return;
            }

            // Same pattern as contacts: the sub-entity's companies, or the one company linked by
            // the cell value.
            if (oField.IsLinkedTo("COMPANY") || oField.IsCompany)
            {
                CompanyList oList = oField.IsCompany
                    ? oCS.GetCompanies(null)
                    : this.__Manager.ActiveDbContext.Companies.GetCompanyAsCompanyList((Company)oField.GetLinkedEntity(text));

                if (oList == null || oList.Count <= 0 || this.__Manager.ApplicationUI == null)
                    return;

                this.__Manager.ApplicationUI.CompanyUI.ShowCompany(oList[0]);
                this.__Manager.ApplicationUI.CompanyUI.ShowDetailView();
                return;
            }

            // Same pattern again for groups.
            if (oField.IsLinkedTo("GROUP") || oField.IsGroup)
            {
                GroupList oList = oField.IsGroup
                    ? oCS.GetGroups(null)
                    : this.__Manager.ActiveDbContext.Groups.GetGroupAsGroupList((Group)oField.GetLinkedEntity(text));

                if (oList == null || oList.Count <= 0 || this.__Manager.ApplicationUI == null)
                    return;

                this.__Manager.ApplicationUI.GroupUI.ShowGroup(oList[0]);
                this.__Manager.ApplicationUI.GroupUI.ShowDetailView();
                return;
            }

            // The last case is a custom-table field whose value is the id of a record in that
            // table.
            if (!oField.IsCustomTable)
                return;

            CustomTable oCT = CustomTable.GetByName(oField.CustomTableName);
            // The record is fetched by its id with no sort criteria.
            CustomEntityList<CustomSubEntity> oCEL = ((CustomEntityManager<CustomSubEntity>)oCT.Manager).GetCustomEntitiesByID((SortCriteria[])null, new Guid[] { new Guid(text) });

            // If no record has that id, nothing opens.
            if (oCEL.Count <= 0)
                return;

            //Open Form
            new UIHelper(this.__Manager).OpenRecord(oCT, oCEL, FormMode.View);
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Runs after a record form closes. With blnForceLoad and a cancelled dialog, the new
        /// entity is deleted before the grid refreshes. Subscribers then get "INSERTED" for OK and
        /// "DELETED" for any other result.
        /// </summary>
        public void OpenRecord_Callback(CustomTable oCT, CustomSubEntity oCE, DialogResult dr, bool blnForceLoad)
        {
            if (blnForceLoad && dr == DialogResult.Cancel)
            {
                oCT.DeleteCustomEntity(oCE);
                this.UpdateGrid();
            }

            //Update Grid
            this.UpdateGrid();

            string strResult = (dr == DialogResult.OK ? "INSERTED" : "DELETED");

            // Copying the delegate to a local means the null check and the call use the same
            // delegate, even if a subscriber detaches in between.
            SubEntityFormClosedEventHandler handler = this.__SubEntityFormClosedEvent;

            if (handler != null)
                handler(oCE, new SubEntityFormClosedEventArgs(strResult));
        }

        #endregion
    }
}
