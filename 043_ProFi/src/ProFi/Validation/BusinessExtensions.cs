/*
 * Picks slab values for two kinds of position. The public methods test IsHDBS and then read either
 * the HDBS geometry or the plain geometry, so callers never cast themselves.
 * GetValueBySlabPosition returns one of two values the caller supplies, chosen by slab type or,
 * for Pririra products, by load direction. The private overloads repeat the IsHDBS test and throw
 * when handed the other kind, so the flag and the cast must agree.
 */
using System;
using FentaVan.Extensions;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.HDBS;
using ProFi.Project;
using EnumDictionary = ProFi.Contracts.EnumDictionary;

namespace ProFi.Validation
{
    internal static class BusinessExtensions
    {
        /// <summary>
        /// DF=0 => "UpSlab"; DF=1 => "DownSlab"
        /// SlabType = 0 => "UpSlab"; SlabType=1 => "DownSlab"; SlabType=2,SlabType=3 => Leichtbau
        /// </summary>
        public static T GetValueBySlabPosition<T>(this IBasePosition position, T upValue, T downValue)
        {
            _ = position.ThrowIfNull(nameof(position));

            // Casting to the concrete interface makes the call bind to the matching private
            // overload below, not back to this method.
            return position.IsHDBS
                ? ((IPositionHDBS)position).GetValueBySlabPosition(upValue, downValue)
                : ((IPosition)position).GetValueBySlabPosition(upValue, downValue);
        }

        public static IMeasurementProperty<Linear> GetCo(this IBasePosition position)
        {
            _ = position.ThrowIfNull(nameof(position));

            // Both branches read the same-named slab property; only the geometry type behind it
            // differs.
            return position.IsHDBS
                ? ((IPositionHDBS)position).Geometry.Slab.Co
                : ((IPosition)position).Geometry.Slab.Co;
        }

        public static IMeasurementProperty<Linear> GetCu(this IBasePosition position)
        {
            _ = position.ThrowIfNull(nameof(position));

            return position.IsHDBS
                ? ((IPositionHDBS)position).Geometry.Slab.Cu
                : ((IPosition)position).Geometry.Slab.Cu;
        }

        public static IMeasurementProperty<Linear> GetHeight(this HDBPosition position)
        {
            _ = position.ThrowIfNull(nameof(position));

            // HDBPosition carries both geometries side by side and IsHDBS decides which one is
            // read; the property names differ in case between the two (H versus h).
            return position.IsHDBS
                ? position.GeometryS.Slab.H
                : position.Geometry.Slab.h;
        }

        public static IMeasurementProperty<Linear> GetStaticHeightX(this HDBPosition position)
        {
            _ = position.ThrowIfNull(nameof(position));

            // The X static height maps to D on the HDBS side and to dm on the plain side; the Y
            // variant below uses Dy and DmY.
            return position.IsHDBS
                ? position.GeometryS.Slab.D
                : position.Geometry.Slab.dm;
        }

        public static IMeasurementProperty<Linear> GetStaticHeightY(this HDBPosition position)
        {
            _ = position.ThrowIfNull(nameof(position));

            return position.IsHDBS
                ? position.GeometryS.Slab.Dy
                : position.Geometry.Slab.DmY;
        }

        // Private

        /// <summary>
        /// DF=0 => "UpSlab"; DF=1 => "DownSlab"
        /// SlabType = 0 => "UpSlab"; SlabType=1 => "DownSlab"; SlabType=2,SlabType=3 => Leichtbau
        /// </summary>
        /// <exception cref="ArgumentNullException"></exception>
        /// <exception cref="NotSupportedException"></exception>
        private static T GetValueBySlabPosition<T>(this IPosition position, T upValue, T downValue)
        {
            _ = position.ThrowIfNull(nameof(position));

            // Stops an HDBS position that reaches this overload directly rather than through the
            // public dispatcher.
            if (position.IsHDBS) throw new NotSupportedException("HDBS");

            switch (position.Common.Product)
            {
                case EProduct.ProFi:
                    // Both half-beam slab types take the down value; every other slab type falls
                    // to the up value.
                    switch (position.Geometry.Slab.SlabType)
                    {
                        case EnumDictionary.SlabTyp.HalfBeamDown:
                        case EnumDictionary.SlabTyp.HalfBeamUp: return downValue;
                        default: return upValue;
                    }

                case EProduct.Pririra:
                    // For Pririra slabs the load direction chooses, not the slab type: vertical
                    // gives the up value and horizontal gives the down value.
                    switch (position.Pririra.DirectionOfLoad)
                    {
                        case EDirectionOfLoad.Compression: return upValue;
                        case EDirectionOfLoad.Tension: return downValue;
                        // Any load direction other than the two listed reaches this throw.
                        default: throw new NotImplementedException("FDB.DirectionOfLoad");
                    }
            }
            // Reached only for a product other than ProFi and Pririra, since every branch above
            // returns or throws.
            throw new ArgumentException("Unbekanntes Produkt");
        }

        private static T GetValueBySlabPosition<T>(this IPositionHDBS position, T upValue, T downValue)
        {
            _ = position.ThrowIfNull(nameof(position));

            if (!position.IsHDBS) throw new NotSupportedException("HDB");

            // Same half-beam rule as the ProFi branch, but HDBS positions have no split by product
            // or load direction.
            switch (position.Geometry.Slab.SlabType)
            {
                case EnumDictionary.SlabTyp.HalfBeamDown:
                case EnumDictionary.SlabTyp.HalfBeamUp: return downValue;
                default: return upValue;
            }
        }
    }
}
