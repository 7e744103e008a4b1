// Stand-in for Prism's Prism.Regions namespace: 016 imports it; IRegionManager is its region service.
namespace Prism.Regions
{
    public interface IRegionManager
    {
    }
}
