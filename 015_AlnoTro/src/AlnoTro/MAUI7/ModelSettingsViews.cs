/*
 * Specializes ItemViews for ModelSettingsAll and ModelSettings, passing the master to the base
 * unchanged.
 */
namespace AlnoTro.MAUI7;

public class ModelSettingsViews : ItemViews<ModelSettingsAll, ModelSettings>
{
    public ModelSettingsViews(ModelSettingsAll master) : base(master)
    {
    }
}
