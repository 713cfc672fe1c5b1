// Stand-in for what the TeldaFen grid classes call on Act!: sub-entity parents as lists, save, owners and links,
// list display fields, field data types, permissions and features, metadata refresh, constant strings.
using System;
using System.Collections.Generic;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework
{
    public partial class ActFramework
    {
        public Act.Framework.MetaData.MetaDataManager MetaDataManager { get { return new Act.Framework.MetaData.MetaDataManager(); } }
    }

    public static partial class Constants
    {
        public static partial class Strings
        {
            public const string LicenseRestricted = "This feature is not available with your license.";
        }
    }
}

namespace Act.Framework.MetaData
{
    /// <summary>The schema is the data file's DataSet, always current; Refresh has nothing to read again.</summary>
    public partial class MetaDataManager
    {
        public void Refresh() { }
    }
}

namespace Act.Framework.Database
{
    public partial class FieldDescriptor
    {
        public FieldDataType DataType { get { return ACTFieldType; } }
        public string DataTypeName { get { return ACTFieldType.ToString(); } }
        public string Title { get { return DisplayName; } }
    }

}

namespace Act.Framework.MutableEntities
{
    public partial class MutableEntityList<T>
    {
        public Act.Framework.Database.FieldDescriptorCollection DisplayFields { get { return FieldDescriptors; } }
    }

    public partial class MutableEntity
    {
        public void Save() { Update(); }
    }
}

namespace Act.Framework.Features
{
    public partial class Feature
    {
        public Feature(string name) { Name = name; }
        public string Name { get; }
        public static implicit operator Feature(string name) { return new Feature(name); }
        public override string ToString() { return Name; }
    }

    public partial class FeatureManager
    {
        public const string Contact_DeleteMyContacts = "Contact_DeleteMyContacts";
    }
}

namespace Act.Framework.Roles
{
    public partial class Role
    {
        public bool HasFeature(string feature) { return CanI(feature); }
        public bool CanI(Act.Framework.Users.User user, Act.Framework.Features.Feature feature) { return user.Role.CanI(feature.Name); }
    }
}

namespace Act.Framework.Users
{
    public partial class User
    {
        public Guid UserID { get { return ID; } }
        public Permissions Permissions { get { return new Permissions(Role); } }
    }

    public partial class Permissions
    {
        private readonly Act.Framework.Roles.Role _role;
        internal Permissions(Act.Framework.Roles.Role role) { _role = role; }
        public bool HasPermission(string feature) { return _role.CanI(feature); }
    }
}

namespace Act.Framework.Contacts
{
    public partial class Contact
    {
        public string Name { get { return FullName; } }
    }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomSubEntity
    {
        public Act.Framework.Contacts.ContactList Contacts { get { return GetContacts(null); } set { ClearContacts(); AddParents(value); } }
        public Act.Framework.Companies.CompanyList Companies { get { return GetCompanies(null); } set { ClearCompanies(); AddParents(value); } }
        public Act.Framework.Groups.GroupList Groups { get { return GetGroups(null); } set { ClearGroups(); AddParents(value); } }
        public Act.Framework.Opportunities.OpportunityList Opportunities { get { return GetOpportunities(null); } set { ClearOpportunities(); AddParents(value); } }

        public Guid CurrentContactID { set { AddParent(value); } }
        public Guid CurrentCompanyID { set { AddParent(value); } }
        public Guid CurrentGroupID { set { AddParent(value); } }
        public Guid CurrentOpportunityID { set { AddParent(value); } }

        private void AddParents(IEnumerable<MutableEntity> list)
        {
            if (list == null) return;
            foreach (var e in list) AddParent(e.ID);
            if (!IsNew) Mgr.Framework.Store.Save();
        }

        /// <summary>The user owning the record (its record manager).</summary>
        public Act.Framework.Users.User OwnerUser
        {
            get { return Mgr.Framework.Users.GetUser(Convert.ToString(Fields["RECORDMANAGER"])); }
            set { Fields["RECORDMANAGER"] = value == null ? null : value.Name; }
        }

        /// <summary>The parent records of one kind, by the name of its table.</summary>

        public object GetLinks(string table)
        {
            switch ((table ?? "").ToUpperInvariant())
            {
                case "CONTACT": case "TBL_CONTACT": return GetContacts(null);
                case "COMPANY": case "TBL_COMPANY": return GetCompanies(null);
                case "GROUP": case "TBL_GROUP": return GetGroups(null);
                case "OPPORTUNITY": case "TBL_OPPORTUNITY": return GetOpportunities(null);
                default: return null;
            }
        }
    }

    public partial class CustomEntityManager
    {
        public CustomEntityDescriptor[] GetCustomEntities() { return GetCustomEntityDescriptors(); }
        public CustomEntityDescriptor GetEntityDescriptor(string name) { return GetCustomEntityDescriptor(name); }
    }
}
