/*
 * Builds the printable picture of a lattice girder position, made of a composited bitmap plus a
 * list of positioned text labels. CreateGraphicResults copies its six inputs into fields, and then
 * SetTexts and GetBitmap read them through private properties. Those properties choose, for each
 * side, between static and fatigue row results. The fields must be set before any property is
 * read, and they keep only the latest call's inputs. Static results for both sides are needed,
 * while the fatigue results may be null.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using SellaVia.Measurement;
using SellaVia.Math;
using BrariTor.Calculation;
using BrariTor.Printing.Interfaces;
using BrariTor.Project;

namespace BrariTor.Printing.Factories
{
    internal class GraphicResultsFactory
    {
        #region Members

        /// <summary>
        /// Set by CreateGraphicResults. Its LatticeGirder.IsBaseLatticeGirder flag selects the
        /// prefabricated or in-situ drawing and decides whether assembly girder labels appear.
        /// </summary>
        private IPosition m_position;
        /// <summary>
        /// Its ShearLoadAcrossToLatticeGirderLengthways flag picks between the two image sets (the
        /// q_ resources) and the two label layouts. Its Length also caps the combined additional
        /// girder lengths.
        /// </summary>
        private ILoadArea m_loadArea;

        /// <summary>
        /// The static results for each side are dereferenced without null checks everywhere, so
        /// both must be non-null.
        /// </summary>
        private IRowResults m_staticLeft;
        private IRowResults m_staticRight;
        /// <summary>
        /// The fatigue results for each side may be null. Every property treats null as "static
        /// only".
        /// </summary>
        private IRowResults m_fatigueLeft;
        private IRowResults m_fatigueRight;

        #endregion Members

        public GraphicResultsFactory()
        {
        }

        
        /// <summary>
        /// Returns the larger of the fatigue and static required spacing, and a tie goes to
        /// fatigue. For example, static 15 cm and fatigue 20 cm give 20 cm, and null fatigue gives
        /// the static value. A positive result is what makes the left additional girder appear in
        /// both the bitmap and the labels.
        /// </summary>
        private Linear left_sG_req
        {
            get
            {
                if (m_fatigueLeft != null && m_fatigueLeft.sG_req >= m_staticLeft.sG_req)
                    return m_fatigueLeft.sG_req;

                return m_staticLeft.sG_req;
            }
        }

        /// <summary>
        /// Mirrors left_sG_req for the right side and uses the same tie and null rules.
        /// </summary>
        private Linear right_sG_req
        {
            get
            {
                if (m_fatigueRight != null && m_fatigueRight.sG_req >= m_staticRight.sG_req)
                    return m_fatigueRight.sG_req;

                return m_staticRight.sG_req;
            }
        }

        /// <summary>
        /// Compares the actual sG of the shear girder results in centimetres, not the required
        /// spacing. Fatigue wins when it exists and the static entry is null or not larger. At
        /// least one of the two entries must be non-null, because the last line reads the static
        /// one unconditionally. If m_fatigueLeft is non-null, its FatigueDetailResults chain must
        /// also be non-null.
        /// </summary>
        private double left_sG_cm
        {
            get
            {
                ILatticeGirderResults staticZt = m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear;
                ILatticeGirderResults fatigueZt = m_fatigueLeft != null ? m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear : null;
                if (fatigueZt != null && (staticZt == null || fatigueZt.sG[Linear.cm] >= staticZt.sG[Linear.cm]))
                    return fatigueZt.sG[Linear.cm];

                return staticZt.sG[Linear.cm];
            }
        }

        /// <summary>
        /// Right-side counterpart of left_sG_cm, with the same precondition that at least one
        /// lattice girder entry exists.
        /// </summary>
        private double right_sG_cm
        {
            get
            {
                ILatticeGirderResults staticZt = m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear;
                ILatticeGirderResults fatigueZt = m_fatigueRight != null ? m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear : null;
                if (fatigueZt != null && (staticZt == null || fatigueZt.sG[Linear.cm] >= staticZt.sG[Linear.cm]))
                    return fatigueZt.sG[Linear.cm];

                return staticZt.sG[Linear.cm];
            }
        }

        /// <summary>
        /// The static shear girder is used first. The fatigue one is used only when the static one
        /// is null and fatigue results exist.
        /// </summary>
        private ILatticeGirderResults left_zt
        {
            // Unlike left_sG_cm, this does not compare values. The static entry is kept even when
            // a fatigue entry has a larger sG, so the girder type drawn can come from a different
            // case than the spacing shown.
            get
            {
                ILatticeGirderResults zt = m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear;

                if (zt == null && m_fatigueLeft != null && m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear != null)
                    zt = m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear;

                return zt;
            }
        }

        /// <summary>
        /// Same static-first fallback as left_zt, applied to the right-side results.
        /// </summary>
        private ILatticeGirderResults right_zt
        {
            get
            {
                ILatticeGirderResults zt = m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear;

                if (zt == null && m_fatigueRight != null && m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear != null)
                    zt = m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear;

                return zt;
            }
        }

        /// <summary>
        /// Serviceability girder results, taken from the left static results and otherwise from the
        /// right. It returns null when both are null, and callers check for that before drawing the
        /// base girder layer or its name.
        /// </summary>
        private ILatticeGirderResults mt
        {
            get
            {
                if (m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability == null)
                    return m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability;

                return m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability;
            }
        }

        /// <summary>
        /// Required length in centimetres, clamped at zero so a negative value hides the label.
        /// Static wins ties and null fatigue. For example, static 120 cm and fatigue 140 cm give
        /// 140, and static -5 cm with no fatigue gives 0.
        /// </summary>
        private double left_l_req_cm
        {
            get
            {
                if (m_fatigueLeft == null || m_fatigueLeft.l_req <= m_staticLeft.l_req)
                    return Math.Max(0.0, m_staticLeft.l_req[Linear.cm]);

                return Math.Max(0.0, m_fatigueLeft.l_req[Linear.cm]);
            }
        }

        /// <summary>
        /// Right-side counterpart of left_l_req_cm, using the same tie rule and zero clamp.
        /// </summary>
        private double right_l_req_cm
        {
            get
            {
                if (m_fatigueRight == null || m_fatigueRight.l_req <= m_staticRight.l_req)
                    return Math.Max(0.0, m_staticRight.l_req[Linear.cm]);

                return Math.Max(0.0, m_fatigueRight.l_req[Linear.cm]);
            }
        }



        /// <summary>
        /// Texts are built before the image, but both only read the fields, so their order does not
        /// change the output. The returned object owns the new bitmap.
        /// </summary>
        public IGraphicResults CreateGraphicResults(IPosition position, ILoadArea loadArea, IRowResults staticLeft, IRowResults staticRight, IRowResults fatigueLeft, IRowResults fatigueRight)
        {
            GraphicResults graphicResults = new GraphicResults();

            m_position = position;
            m_loadArea = loadArea;

            m_staticLeft = staticLeft;
            m_staticRight = staticRight;
            m_fatigueLeft = fatigueLeft;
            m_fatigueRight = fatigueRight;
            SetTexts(graphicResults.Texts);
            graphicResults.Image = GetBitmap();


            return graphicResults;
        }

        /// <summary>
        /// Base lattice girders get the prefabricated drawing, which adds the serviceability girder
        /// layer under the additional girders.
        /// </summary>
        private Bitmap GetBitmap()
        {
            if (m_position.LatticeGirder.IsBaseLatticeGirder)
                return GetBitmap_PrefabricatedConcrete();

            return GetBitmap_InSituConcrete();
        }

        /// <summary>
        /// The outline resource is copied into a new bitmap so drawing never alters the shared
        /// resource image. rectGraphic stretches every overlay to the outline's size, which assumes
        /// all overlays share its pixel layout.
        /// </summary>
        private Bitmap GetBitmap_InSituConcrete()
        {
            Bitmap backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_Umriss : Properties.Resources.Umriss;
            int right = backgroundBitmap.Size.Width;
            int bottom = backgroundBitmap.Size.Height;
            RectangleF rectGraphic = new RectangleF(0, 0, right, bottom);
            Bitmap bitmap = new Bitmap(backgroundBitmap);

            Graphics graphic = Graphics.FromImage(bitmap);

            // Only a side with a positive required spacing gets an overlay. In that case left_zt
            // must be non-null, because its type is read directly. The types E, D, EV and FIL
            // share one image, while EQ and FDBII have their own.
            if (left_sG_req.ValueSI > 0.0)
            {
                switch (left_zt.LatticeGriderType)
                {
                    case ELatticeGirderType.E:
                    case ELatticeGirderType.D:
                    case ELatticeGirderType.EV:
                    case ELatticeGirderType.FIL:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_E_li : Properties.Resources.ZT_E_li;
                        break;
                    case ELatticeGirderType.EQ:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_EQ_li : Properties.Resources.ZT_EQ_li;
                        break;
                    case ELatticeGirderType.FDBII:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_FDB_li : Properties.Resources.ZT_FDB_li;
                        break;
                }

                // The variable backgroundBitmap is reused for the overlay. For a type not listed
                // in the switch, it still holds the previously assigned image, which is drawn
                // again.
                graphic.DrawImage(backgroundBitmap, rectGraphic);
            }

            if (right_sG_req.ValueSI > 0.0)
            {
                switch (right_zt.LatticeGriderType)
                {
                    case ELatticeGirderType.E:
                    case ELatticeGirderType.D:
                    case ELatticeGirderType.EV:
                    case ELatticeGirderType.FIL:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_E_re : Properties.Resources.ZT_E_re;
                        break;
                    case ELatticeGirderType.EQ:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_EQ_re : Properties.Resources.ZT_EQ_re;
                        break;
                    case ELatticeGirderType.FDBII:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_FDB_re : Properties.Resources.ZT_FDB_re;
                        break;
                }

                graphic.DrawImage(backgroundBitmap, rectGraphic);
            }

            // Only the Graphics object is disposed here. The bitmap goes to the caller through
            // GraphicResults.
            graphic.Dispose();
            return bitmap;
        }

        /// <summary>
        /// Layers are drawn in order: the outline, the serviceability girder when mt exists, and
        /// then the left and right additional girders. Later layers cover earlier ones.
        /// </summary>
        private Bitmap GetBitmap_PrefabricatedConcrete()
        {
            Bitmap backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_Umriss : Properties.Resources.Umriss;
            int right = backgroundBitmap.Size.Width;
            int bottom = backgroundBitmap.Size.Height;
            RectangleF rectGraphic = new RectangleF(0, 0, right, bottom);
            Bitmap bitmap = new Bitmap(backgroundBitmap);

            Graphics graphic = Graphics.FromImage(bitmap);


            if (mt != null)
            {
                switch (mt.LatticeGriderType)
                {
                    case ELatticeGirderType.E:
                    case ELatticeGirderType.D:
                    case ELatticeGirderType.EV:
                    case ELatticeGirderType.FIL:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_GT_E : Properties.Resources.GT_E;
                        break;
                    case ELatticeGirderType.EQ:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_GT_EQ : Properties.Resources.GT_EQ;
                        break;
                    case ELatticeGirderType.FDBII:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_GT_FDB : Properties.Resources.GT_FDB;
                        break;
                }

                graphic.DrawImage(backgroundBitmap, rectGraphic);
            }




            // Same left overlay selection as in the in-situ drawing. It is drawn after the base
            // girder so it appears on top.
            if (left_sG_req.ValueSI > 0.0)
            {
                switch (left_zt.LatticeGriderType)
                {
                    case ELatticeGirderType.E:
                    case ELatticeGirderType.D:
                    case ELatticeGirderType.EV:
                    case ELatticeGirderType.FIL:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_E_li : Properties.Resources.ZT_E_li;
                        break;
                    case ELatticeGirderType.EQ:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_EQ_li : Properties.Resources.ZT_EQ_li;
                        break;
                    case ELatticeGirderType.FDBII:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_FDB_li : Properties.Resources.ZT_FDB_li;
                        break;
                }

                graphic.DrawImage(backgroundBitmap, rectGraphic);
            }

            // Right additional girder overlay, with the same positive spacing condition and type
            // grouping as the left one.
            if (right_sG_req.ValueSI > 0.0)
            {
                switch (right_zt.LatticeGriderType)
                {
                    case ELatticeGirderType.E:
                    case ELatticeGirderType.D:
                    case ELatticeGirderType.EV:
                    case ELatticeGirderType.FIL:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_E_re : Properties.Resources.ZT_E_re;
                        break;
                    case ELatticeGirderType.EQ:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_EQ_re : Properties.Resources.ZT_EQ_re;
                        break;
                    case ELatticeGirderType.FDBII:
                        backgroundBitmap = (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways) ? Properties.Resources.q_ZT_FDB_re : Properties.Resources.ZT_FDB_re;
                        break;
                }

                graphic.DrawImage(backgroundBitmap, rectGraphic);
            }

            graphic.Dispose();
            return bitmap;
        }

        /// <summary>
        /// Labels are appended in a fixed order: assembly distance, additional girder spacings,
        /// additional girder lengths, then names. Each helper adds nothing when its condition
        /// fails.
        /// </summary>
        private void SetTexts(List<IGraphicText> texts)
        {
            SetDistanceAssemblyLatticgirder(texts);
            SetDistanceAdditionalLatticgirder(texts);
            SetLengthAdditionalLatticgirder(texts);
            SetNameLatticgirder(texts);
        }

        /// <summary>
        /// Only base lattice girders have an assembly distance label. The coordinates are pixel
        /// positions on the background images, with one placement for each of the two image sets.
        /// </summary>
        private void SetDistanceAssemblyLatticgirder(List<IGraphicText> texts)
        {
            if (!m_position.LatticeGirder.IsBaseLatticeGirder)
                return;

            var text = new GraphicText();
            texts.Add(text);

            if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
            {
                text.InsertPoint = new PointF(1190, 1240);
                text.LineAlignment = StringAlignment.Near;
                text.Alignment = StringAlignment.Center;

            }
            else
            {
                text.InsertPoint = new PointF(20, 900);
                text.LineAlignment = StringAlignment.Center;
                text.Alignment = StringAlignment.Far;
            }

            // The format 0.# keeps at most one decimal. For example, 12.5 prints as "12.5 cm" and
            // 12.04 prints as "12 cm".
            text.Text = string.Format("{0:0.#} cm", m_position.LatticeGirder.AssemblingGirderDistance[Linear.cm]);

        }

        /// <summary>
        /// Shows the required spacing for each side under the same positive condition that adds
        /// that side's overlay, so a label and its drawing appear together.
        /// </summary>
        private void SetDistanceAdditionalLatticgirder(List<IGraphicText> texts)
        {
            if (left_sG_req.ValueSI > 0.0)
            {
                var graphicText = new GraphicText();
                texts.Add(graphicText);
                if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    graphicText.InsertPoint = new PointF(200, 1250);
                    graphicText.LineAlignment = StringAlignment.Near;
                    graphicText.Alignment = StringAlignment.Center;

                }
                else
                {
                    graphicText.InsertPoint = new PointF(20, 400);
                    graphicText.LineAlignment = StringAlignment.Center;
                    graphicText.Alignment = StringAlignment.Far;
                }

                graphicText.Text = string.Format("{0:0.#} cm", left_sG_req[Linear.cm]);
            }

            if (right_sG_req.ValueSI > 0.0)
            {
                var graphicText = new GraphicText();
                texts.Add(graphicText);

                if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    graphicText.InsertPoint = new PointF(1732, 1250);
                    graphicText.LineAlignment = StringAlignment.Near;
                    graphicText.Alignment = StringAlignment.Center;

                }
                else
                {
                    graphicText.InsertPoint = new PointF(2570, 400);
                    graphicText.LineAlignment = StringAlignment.Center;
                    graphicText.Alignment = StringAlignment.Near;
                }

                graphicText.Text = string.Format("{0:0.#} cm", right_sG_req[Linear.cm]);
            }
        }

        /// <summary>
        /// Works on local copies, so the adjustment only affects the printed lengths and not the
        /// results.
        /// </summary>
        private void SetLengthAdditionalLatticgirder(List<IGraphicText> texts)
        {
            double left = left_l_req_cm;
            double right = right_l_req_cm;

            // The adjustment runs only when both sides have girder results and positive lengths,
            // and their sum exceeds the load area length. For example, a length of 300 with left
            // 180 and right 160 gives 340, which is more than 300.
            if (left_zt != null && right_zt != null && left > 0d && right > 0d && m_loadArea.Length[Linear.cm] < left + right)
            {
                // The side whose shear girder has the larger sG is shortened to the remaining
                // length in steps of 20 cm, and a tie shortens the right side. In the example, a
                // left sG greater than the right gives left = (300 - 160) / 20 * 20 = 140. If the
                // other side alone exceeds the length, for example 100 - 120, the result is -20
                // and that label is dropped below.
                double zt_left_sG = left_sG_cm;
                double zt_right_sG = right_sG_cm;

                if (zt_left_sG > zt_right_sG)
                    left = MathPlus.RoundDown<int>((m_loadArea.Length[Linear.cm] - right) / 20) * 20;
                else
                    right = MathPlus.RoundDown<int>((m_loadArea.Length[Linear.cm] - left) / 20) * 20;
            }

            // Skips the left length label when the required length is zero or has just been
            // shortened to zero or less.
            if (left > 0d)
            {
                var text = new GraphicText();
                texts.Add(text);

                if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    text.InsertPoint = new PointF(170, 1330);
                    text.LineAlignment = StringAlignment.Near;
                    text.Alignment = StringAlignment.Center;

                }
                else
                {
                    // In the lengthways layout, both length labels sit on the same baseline at y
                    // 1550 and differ only in x.
                    text.InsertPoint = new PointF(475, 1550);
                    text.LineAlignment = StringAlignment.Near;
                    text.Alignment = StringAlignment.Center;
                }


                text.Text = string.Format("{0:0.#} cm", left);
            }


            // Same zero-or-less check as the left label, applied to the possibly shortened right
            // length.
            if (right > 0d)
            {
                var text = new GraphicText();
                texts.Add(text);

                if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    text.InsertPoint = new PointF(1750, 1330);
                    text.LineAlignment = StringAlignment.Near;
                    text.Alignment = StringAlignment.Center;

                }
                else
                {
                    text.InsertPoint = new PointF(2110, 1550);
                    text.LineAlignment = StringAlignment.Near;
                    text.Alignment = StringAlignment.Center;
                }


                text.Text = string.Format("{0:0.#} cm", right);
            }


        }
        /// <summary>
        /// The assembly girder name needs both a base lattice girder and serviceability results,
        /// matching the condition that draws that layer. In the across layout, an inclination of
        /// -90 rotates the name vertically.
        /// </summary>
        private void SetNameLatticgirder(List<IGraphicText> texts)
        {
            if (m_position.LatticeGirder.IsBaseLatticeGirder && mt != null)
            {
                var text = new GraphicText();
                texts.Add(text);

                if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    text.InsertPoint = new PointF(530, 585);
                    text.LineAlignment = StringAlignment.Near;
                    text.Alignment = StringAlignment.Center;
                    text.Inclination = -90;
                }
                else
                {
                    text.InsertPoint = new PointF(1295, 372);
                    text.LineAlignment = StringAlignment.Far;
                    text.Alignment = StringAlignment.Center;
                }

                text.Text = m_position.LatticeGirder.AssemblingLatticeGirderProperties.Name;
            }



            // Both additional girder labels show the same AdditionalLatticeGirderProperties name.
            // Each label appears only when its side also has girder results and a positive
            // required spacing.
            if (left_zt != null && left_sG_req.ValueSI > 0.0)
            {
                var text = new GraphicText();
                texts.Add(text);
                if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    text.InsertPoint = new PointF(365, 585);
                    text.LineAlignment = StringAlignment.Near;
                    text.Alignment = StringAlignment.Center;
                    text.Inclination = -90;

                }
                else
                {
                    text.InsertPoint = new PointF(485, 540);
                    text.LineAlignment = StringAlignment.Far;
                    text.Alignment = StringAlignment.Center;
                }

                text.Text = m_position.LatticeGirder.AdditionalLatticeGirderProperties.Name;
            }

            // The right name label uses Far line alignment even in the across layout, unlike the
            // left one.
            if (right_zt != null && right_sG_req.ValueSI > 0.0)
            {

                var text = new GraphicText();
                texts.Add(text);

                if (m_loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    text.InsertPoint = new PointF(1560, 585);
                    text.LineAlignment = StringAlignment.Far;
                    text.Alignment = StringAlignment.Center;
                    text.Inclination = -90;

                }
                else
                {
                    text.InsertPoint = new PointF(2110, 540);
                    text.LineAlignment = StringAlignment.Far;
                    text.Alignment = StringAlignment.Center;
                }

                text.Text = m_position.LatticeGirder.AdditionalLatticeGirderProperties.Name;
            }

        }
    }
}
