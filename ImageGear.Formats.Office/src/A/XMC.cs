/*
 * XMC is the abstract base for laid-out text elements. It holds a position, measured metrics,
 * wrapping data and a decoration list created on first use, which VMC fills with line paths. It
 * also registers dependency properties for baseline alignment and text decorations. LF combines
 * the bounding box top with the two baseline values in the metrics to give the y coordinate that
 * decorations are drawn at. YMC is a group element: it appends each child's binding element under
 * its own and recomputes its box as the union of its children after every add or remove. It also
 * passes moves, copies, layout and OD calls on to each child.
 */
using System.Collections.Generic;
using System.Linq;
using System;
using System.Windows;
using System.Windows.Media.TextFormatting;
using DocumentFormat.OpenXml.Packaging;

namespace A {
    internal abstract class XMC : TMC, WMC {
        public abstract int AE { get; }
        public abstract TextRun BE(ONC A);
        /// <summary>
        /// DB defaults to Baseline. EB defaults to null, meaning no decoration; VMC.A writes it and
        /// VMC's FindDecoration reads it.
        /// </summary>
        public static readonly DependencyProperty DB = DependencyProperty.Register(JZC.B(454), typeof(BaselineAlignment), typeof(XMC), new PropertyMetadata(BaselineAlignment.Baseline));
        public static readonly DependencyProperty EB = DependencyProperty.Register(JZC.B(489), typeof(TextDecorationCollection), typeof(XMC), new PropertyMetadata(null));

        /// <summary>
        /// Set to -1 by the constructor until layout assigns a position.
        /// </summary>
        private int m_Position;
        private GQC m_Metrics;
        /// <summary>
        /// Stays null until the first MF call, so readers such as YMC.ND check for null before
        /// walking it.
        /// </summary>
        private List<SMC> m_Decorations;
        private FQC m_Wrapping;
        private bool m_IsFormatted;
        private bool m_IsHidden;
        private bool m_HasFixedSize;
        private bool m_HasFixedPosition;

        public XMC(VCD element)
            : base(element) {
            Position = -1;
            Metrics = null;
            Decorations = null;
        }

        public int Position {
            get {
                return m_Position;
            }
            set {
                m_Position = value;
            }
        }

        public GQC Metrics {
            get {
                return m_Metrics;
            }
            set {
                m_Metrics = value;
            }
        }

        public List<SMC> Decorations {
            get {
                return m_Decorations;
            }
            private set {
                m_Decorations = value;
            }
        }

        public FQC Wrapping {
            get {
                return m_Wrapping;
            }
            set {
                m_Wrapping = value;
            }
        }

        /// <summary>
        /// Requires Metrics to be set. For example, a box top of 100, ActualBaseline 16 and
        /// Baseline 12 give 96.
        /// </summary>
        public double LF {
            get {
                return BoundingBox.G - Metrics.ActualBaseline + Metrics.Baseline;
            }
        }

        public virtual bool IsFormatted {
            get {
                return m_IsFormatted;
            }
            set {
                m_IsFormatted = value;
            }
        }

        public virtual bool IsHidden {
            get {
                return m_IsHidden;
            }
            set {
                m_IsHidden = value;
            }
        }

        public virtual bool HasFixedSize {
            get {
                return m_HasFixedSize;
            }
            set {
                m_HasFixedSize = value;
            }
        }

        public virtual bool HasFixedPosition {
            get {
                return m_HasFixedPosition;
            }
            set {
                m_HasFixedPosition = value;
            }
        }

        public virtual bool CE {
            get {
                return false;
            }
        }

        /// <summary>
        /// Subtracts ActualBaseline from the base value only when metrics exist. Otherwise it
        /// returns the base value unchanged.
        /// </summary>
        public override double UD {
            get {
                double value = base.UD;
                if (Metrics != null) {
                    value -= Metrics.ActualBaseline;
                }
                return value;
            }
        }

        /// <summary>
        /// Creates the list on first use, so elements without decorations carry no list.
        /// </summary>
        public void MF(SMC decoration) {
            if (Decorations == null) {
                Decorations = new List<SMC>();
            }
            Decorations.Add(decoration);
        }
    }
    internal class YMC : XMC {
        public override bool IsHidden {
            get {
                return base.IsHidden;
            }
            set {
                // Writes the same flag to the text run as well, so the run and the group stay in
                // step.
                base.IsHidden = m_TextRun.IsHidden = value;
            }
        }

        public override int AE {
            get {
                return 1;
            }
        }

        public double MarginX {
            get {
                return m_MarginX;
            }
            set {
                m_MarginX = value;
            }
        }

        public double MarginY {
            get {
                return m_MarginY;
            }
            set {
                m_MarginY = value;
            }
        }

        public static YMC NF(JWD document, ONC font) {
            return NF(document, null, font);
        }

        /// <summary>
        /// The name is applied only when it is non-empty. Both overloads build a fresh binding
        /// element from the document.
        /// </summary>
        public static YMC NF(JWD document, string name, ONC font) {
            VCD element = document.CreateElement(string.Empty, JZC.B(1057), JZC.B(1060)) as VCD;
            YMC group = new YMC(element, font);
            if (!string.IsNullOrEmpty(name)) {
                group.DE = name;
            }
            return group;
        }

        /// <summary>
        /// Deep copy: the text run is rebuilt through F bound to the new group, and Position,
        /// Metrics, Wrapping and IsFormatted are assigned from this group. Each child is copied
        /// recursively and added through CF, which appends its binding element and recomputes
        /// bounds every time. Decorations are copied through MF.
        /// </summary>
        public override SMC ND(JWD document) {
            VCD element = document.CreateElement(string.Empty, JZC.B(1057), JZC.B(1060)) as VCD;
            YMC copy = new YMC(element);
            copy.m_TextRun = m_TextRun.F(copy);
            copy.Position = Position;
            copy.Metrics = Metrics;
            copy.Wrapping = Wrapping;
            copy.IsFormatted = IsFormatted;
            copy.LE(this);
            foreach (SMC child in m_Children) {
                copy.CF(child.ND(document));
            }
            if (Decorations != null) {
                foreach (SMC decoration in Decorations) {
                    copy.MF(decoration.ND(document));
                }
            }
            return copy;
        }

        public override void OD() {
            base.OD();
            foreach (SMC child in m_Children) {
                child.OD();
            }
        }

        /// <summary>
        /// An empty group keeps its current box. Otherwise each child is recomputed first and the
        /// group takes the union of their boxes. For example, children (10,5,20,10) and (25,0,10,8)
        /// give minX 10, minY 0, maxX 35 and maxY 15, so the box becomes (10,0,25,15).
        /// </summary>
        public override void PD() {
            if (m_Children.Count == 0) {
                return;
            }
            double minX = Double.PositiveInfinity;
            double minY = Double.PositiveInfinity;
            double maxX = Double.NegativeInfinity;
            double maxY = Double.NegativeInfinity;
            foreach (SMC child in m_Children) {
                child.PD();
                if (child.BoundingBox.F < minX) {
                    minX = child.BoundingBox.F;
                }
                if (child.BoundingBox.G < minY) {
                    minY = child.BoundingBox.G;
                }
                if (child.BoundingBox.F + child.BoundingBox.H > maxX) {
                    maxX = child.BoundingBox.F + child.BoundingBox.H;
                }
                if (child.BoundingBox.G + child.BoundingBox.I > maxY) {
                    maxY = child.BoundingBox.G + child.BoundingBox.I;
                }
            }
            BoundingBox.F = minX;
            BoundingBox.G = minY;
            BoundingBox.H = maxX - minX;
            BoundingBox.I = maxY - minY;
        }

        /// <summary>
        /// Applies the same offset to the group and to every child.
        /// </summary>
        public override void RD(double x, double y) {
            base.RD(x, y);
            foreach (SMC child in m_Children) {
                child.RD(x, y);
            }
        }

        /// <summary>
        /// The offset is the distance from the current box to (X, Y) plus the margins. Each child
        /// is laid out at its own position shifted by that offset. For example, box.F 0, X 50 and
        /// MarginX 4 give offsetx 54, so a child at 10 moves to 64. Afterwards the group's left
        /// edge is the smallest child left edge, or X when there are no children.
        /// </summary>
        public override void SD(double X, double Y, double maxW, double maxH, double baseline, FlowDirection direction, ONC normalFont) {
            double offsetx = X - BoundingBox.F + MarginX;
            double offsety = Y - BoundingBox.G + MarginY;
            BoundingBox.F = Double.PositiveInfinity;
            BoundingBox.G = Y;
            SMC child;
            foreach (SMC item in m_Children) {
                child = item as SMC;
                child.SD(child.BoundingBox.F + offsetx, child.BoundingBox.G + offsety, maxW, maxH, baseline, direction, normalFont);
                if (child.BoundingBox.F < BoundingBox.F) {
                    BoundingBox.F = child.BoundingBox.F;
                }
            }
            if (BoundingBox.F == Double.PositiveInfinity) {
                BoundingBox.F = X;
            }
        }

        public override TextRun BE(ONC font) {
            return m_TextRun;
        }

        /// <summary>
        /// Keeps the binding-element tree and the child list in step, then refreshes the bounds.
        /// </summary>
        public void CF(SMC child) {
            BindingElement.AppendChild(child.BindingElement);
            m_Children.Add(child);
            PD();
        }

        /// <summary>
        /// Ignores elements that are not children of this group.
        /// </summary>
        public void OF(SMC child) {
            if (m_Children.Contains(child)) {
                BindingElement.RemoveChild(child.BindingElement);
                m_Children.Remove(child);
                PD();
            }
        }

        private PPC m_TextRun;
        private List<SMC> m_Children;
        private double m_MarginX;
        private double m_MarginY;

        /// <summary>
        /// Used by ND, which leaves the run unset here and fills it afterwards from the source
        /// group's run.
        /// </summary>
        private YMC(VCD element) : this(element, null) {
        }

        private YMC(VCD element, ONC font) : base(element) {
            if (font != null) {
                m_TextRun = new PPC(this, font);
            }
            m_Children = new List<SMC>();
        }
    }
}
