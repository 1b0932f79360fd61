/*
 * Surface roughness choice, smooth 1 or rough 2; zero matches neither.
 */
namespace BrariTor
{
    public enum ESurfaceRoughness
    {
        smooth = 1,

        rough = 2
    }
}
