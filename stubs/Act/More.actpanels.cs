// Stand-in for the Act! activity resources list (Act.Framework.ActivityResources) as 013's activity
// component reads it: the resources by name, taken from the names ActivityResourceManager returns.
using System.Collections.Generic;

namespace Act.Framework.ActivityResources
{
    public partial class ActivityResource
    {
        public ActivityResource(string name) { Name = name; }
        public string Name { get; }
    }

    public partial class ActivityResourceCollection : List<ActivityResource>
    {
        public static implicit operator ActivityResourceCollection(string[] names)
        {
            var list = new ActivityResourceCollection();
            foreach (string n in names) list.Add(new ActivityResource(n));
            return list;
        }
    }
}
