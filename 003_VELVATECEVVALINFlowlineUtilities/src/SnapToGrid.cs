/*
 * Declares an empty class with only a parameterless constructor.
 */
namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    public class SnapToGrid
    {
        public SnapToGrid()
        {
        }
    }
}
