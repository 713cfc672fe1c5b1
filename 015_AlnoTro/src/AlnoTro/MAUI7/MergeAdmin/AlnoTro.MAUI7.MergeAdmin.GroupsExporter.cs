namespace AlnoTro.MAUI7.MergeAdmin;

/// <summary>
/// Binds the Groups exporter to the given filters.
/// </summary>
public class GroupsExporter : Exporter<Group, GroupShort>
{
	public GroupsExporter(IItemFiltersRequest<Group> filters)
		: base(Groups.Exporter().Value, filters)
	{
	}
}
