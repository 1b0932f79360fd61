/*
 * Slab kind, cast in situ or prefabricated, numbered implicitly from zero.
 */
namespace BrariTor
{
    public enum ESlabType
    {
        CastInSituSlab,

        PrefabricatedSlab
    }
}
