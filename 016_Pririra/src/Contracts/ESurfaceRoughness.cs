/*
 * Four surface roughness classes, each mapped by ValueFactoty to its c, mue and nue coefficients.
 */
namespace Pririra.Contracts
{
    public enum ESurfaceRoughness
    {
        smooth,
        rough,
        verySmooth,
        indented
    }
}
