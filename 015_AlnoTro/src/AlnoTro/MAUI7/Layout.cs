// The app's form layouts (missing from the repository): kept in the app's store and saved on the
// maker's server through LayoutsRestService.
namespace AlnoTro.MAUI7
{
    /// <summary>A form layout of an item type, as the app keeps it.</summary>
    public class Layout : Item
    {
        public string GlobalId { get; set; }
        public string Name { get; set; }
        public string ItemType { get; set; }
        public string UserId { get; set; }

        /// <summary>The layout's categories and fields, as JSON.</summary>
        public string Json { get; set; }

        protected override DatabaseAbstract GetDatabase() => Database.INSTANCE.Value;

        public Task<Norreren.ContactManager.ObjectModel.Layout> ToObjectModel() => Task.FromResult(new Norreren.ContactManager.ObjectModel.Layout
        {
            GlobalId = GlobalId,
            Name = Name,
            ItemType = ItemType,
            UserId = UserId,
            Json = Json,
        });
    }

    public class Layouts(Database database) : Items<Layout>(database)
    {
        public override string GetIcon() => string.Empty;
    }
}
