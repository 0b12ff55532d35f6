/*
 * Abstract link base that adds nothing to DetachedZenmezoObject.
 */
using SmApplic;

namespace TALTALIA.Objects
{
    public abstract class DetachedLink : DetachedZenmezoObject
    {
    }
}
