/*
 * An abstract XML element base that attaches an animation helper and a property helper, sorts
 * attribute changes by name, and answers text-content queries. The constructor builds both helpers
 * around this node; ZF goes through the property helper, and AG, BG, CG and DG go through the
 * animation helper. DF and AF are the change paths: DF checks an attribute's name against a lookup
 * table kept in HZD.O and calls the empty hook EQ for listed names, while AF calls EQ on node
 * changes. EH counts the element's text, and the other text queries return fixed values whatever
 * their arguments.
 */
using System;
using System.Xml;
using System.Collections.Generic;
using System.Windows;

namespace A
{
    internal abstract class HMD : ADD, QFD, UCD, TCD, SCD, MCD, LCD, IED, MDD, NDD, WCD, NCD
    {
        /// <summary>
        /// Created once in the constructor and never replaced; AG, BG, CG and DG all read through
        /// it.
        /// </summary>
        private VXD _animatable;
        /// <summary>
        /// Created once in the constructor; ZF reads its D on every access, so nothing is cached on
        /// this node.
        /// </summary>
        private OPD _propertyHelper;

        /// <summary>
        /// The name parts and document go unchanged to ADD; the helpers are built only after that
        /// base constructor has finished, each given this node.
        /// </summary>
        protected HMD(string prefix, string localName, string namespaceUri, JWD document)
            : base(prefix, localName, namespaceUri, document)
        {
            this._animatable = new VXD(this);
            this._propertyHelper = new OPD(this);
        }

        /// <summary>
        /// Always returns MND.C.
        /// </summary>
        public override MND JF
        {
            get
            {
                return MND.C;
            }
        }
        #region Managed ANIMATABLE implementation.
        public KTD ZF
        {
            get
            {
                return this._propertyHelper.D;
            }
        }

        public VRD AG
        {
            get
            {
                return this._animatable.AG;
            }
        }

        public VRD BG
        {
            get
            {
                return this._animatable.BG;
            }
        }

        public VRD CG
        {
            get
            {
                return this._animatable.CG;
            }
        }

        /// <summary>
        /// The name is passed on unchanged, so any matching rules are those of the animation
        /// helper.
        /// </summary>
        public Boolean DG(string name)
        {
            return this._animatable.DG(name);
        }
        #endregion

        /// <summary>
        /// CH and DH always return null.
        /// </summary>
        public ULD CH
        {
            get
            {
                return null;
            }
        }

        public PND DH
        {
            get
            {
                return null;
            }
        }
        #region Managed TEXTCONTENT implementation.
        /// <summary>
        /// Walks up from this node itself through ParentNode and returns the nearest VWD, or null
        /// if none is found.
        /// </summary>
        protected VWD ER
        {
            get
            {
                XmlNode parentNode = this;
                while(parentNode != null)
                {
                    VWD refVWD = parentNode as VWD;
                    if (refVWD != null)
                        return refVWD;

                    parentNode = parentNode.ParentNode;
                }

                return null;
            }
        }

        #region OnPropertyChanged implementation.

        /// <summary>
        /// The change hook called from DF and AF; its body is empty.
        /// </summary>
        public void EQ()
        {

        }
        #endregion

        /// <summary>
        /// attribute must not be null, since its NamespaceURI is read before anything else.
        /// </summary>
        public override void DF(XmlAttribute attribute)
        {
            if(attribute.NamespaceURI.Length == 0)
            {
                string localName = attribute.LocalName;
                // attributeName is a second reference to localName; it is the one used for the
                // lookup below.
                string attributeName = localName;
                // The lookup table is built once, on the first attribute without a namespace, and
                // stored in HZD.O. Its capacity of 49 matches the 49 names added.
                if (localName != null && HZD.O == null)
                {
                    Dictionary<string, int> dictionary = new Dictionary<string, int>(49);
                    dictionary.Add(JZD.B(3286), 0);
                    dictionary.Add(JZD.B(9493), 1);
                    dictionary.Add(JZD.B(9496), 2);
                    dictionary.Add(JZD.B(9501), 3);
                    dictionary.Add(JZD.B(2482), 4);
                    dictionary.Add(JZD.B(9506), 5);
                    dictionary.Add(JZD.B(9527), 6);
                    dictionary.Add(JZD.B(9552), 7);
                    dictionary.Add(JZD.B(9577), 8);
                    dictionary.Add(JZD.B(9392), 9);
                    dictionary.Add(JZD.B(6682), 10);
                    dictionary.Add(JZD.B(9614), 11);
                    dictionary.Add(JZD.B(7202), 12);
                    dictionary.Add(JZD.B(7149), 13);
                    dictionary.Add(JZD.B(9649), 14);
                    dictionary.Add(JZD.B(7259), 15);
                    dictionary.Add(JZD.B(6708), 16);
                    dictionary.Add(JZD.B(6516), 17);
                    dictionary.Add(JZD.B(9664), 18);
                    dictionary.Add(JZD.B(9689), 19);
                    dictionary.Add(JZD.B(6608), 20);
                    dictionary.Add(JZD.B(5303), 21);
                    dictionary.Add(JZD.B(9714), 22);
                    dictionary.Add(JZD.B(6279), 23);
                    dictionary.Add(JZD.B(6230), 24);
                    dictionary.Add(JZD.B(6751), 25);
                    dictionary.Add(JZD.B(6087), 26);
                    dictionary.Add(JZD.B(9747), 27);
                    dictionary.Add(JZD.B(9770), 28);
                    dictionary.Add(JZD.B(9783), 29);
                    dictionary.Add(JZD.B(756), 30);
                    dictionary.Add(JZD.B(767), 31);
                    dictionary.Add(JZD.B(399), 32);
                    dictionary.Add(JZD.B(776), 33);
                    dictionary.Add(JZD.B(789), 34);
                    dictionary.Add(JZD.B(822), 35);
                    dictionary.Add(JZD.B(857), 36);
                    dictionary.Add(JZD.B(886), 37);
                    dictionary.Add(JZD.B(917), 38);
                    dictionary.Add(JZD.B(952), 39);
                    dictionary.Add(JZD.B(977), 40);
                    dictionary.Add(JZD.B(992), 41);
                    dictionary.Add(JZD.B(1021), 42);
                    dictionary.Add(JZD.B(1), 43);
                    dictionary.Add(JZD.B(1046), 44);
                    dictionary.Add(JZD.B(1077), 45);
                    dictionary.Add(JZD.B(1108), 46);
                    dictionary.Add(JZD.B(1137), 47);
                    dictionary.Add(JZD.B(724), 48);
                    HZD.O = dictionary;
                }
                int num;
                // Checking attributeName for null first keeps TryGetValue from being called with a
                // null key, which Dictionary rejects with an exception.
                if (attributeName != null && HZD.O.TryGetValue(attributeName, out num))
                {
                    // Names mapped to 0 through 47 call EQ and return without reaching base.DF.
                    // Name 48 calls EQ and then base.DF. Names not in the table skip EQ but still
                    // reach base.DF.
                    switch (num)
                    {
                        case 0:
                        case 1:
                        case 2:
                        case 3:
                        case 4:
                        case 5:
                        case 6:
                        case 7:
                        case 8:
                        case 9:
                        case 10:
                        case 11:
                        case 12:
                        case 13:
                        case 14:
                        case 15:
                        case 16:
                        case 17:
                        case 18:
                        case 19:
                        case 20:
                        case 21:
                        case 22:
                        case 23:
                        case 24:
                        case 25:
                        case 26:
                        case 27:
                        case 28:
                        case 29:
                        case 30:
                        case 31:
                        case 32:
                        case 33:
                        case 34:
                        case 35:
                        case 36:
                        case 37:
                        case 38:
                        case 39:
                        case 40:
                        case 41:
                        case 42:
                        case 43:
                        case 44:
                        case 45:
                        case 46:
                        case 47:
                            this.EQ();
                            return;
                        case 48:
                            break;
                        default:
                            break;
                    }
                    // Only the name mapped to 48 reaches this call, after which control falls
                    // through to base.DF.
                    this.EQ();

                }                
            }
            else
            {
                // Name is the qualified name with its prefix, so the same namespace under another
                // prefix does not match the two names below.
                string name = attribute.Name;
                // For attributes with a namespace, only these two qualified names call EQ, and
                // base.DF is always called.
                if (name == JZD.B(9798) || name == JZD.B(9823))
                {
                    this.EQ();
                }
            }
            base.DF(attribute);
        }
        public override void AF(object sender, XmlNodeChangedEventArgs e)
        {
            // EQ runs before the base handler for every node change.
            this.EQ();
            // The base handler still runs after EQ, so the change reaches ADD whatever EQ does.
            base.AF(sender, e);
        }
        #endregion

        #region Managed TEXTCONTENT queries.

        public long EH()
        {
            // Counts all descendant text, since InnerText concatenates child nodes.
            return this.InnerText.Length;
        }

        /// <summary>
        /// This and the queries below return fixed values without looking at the text.
        /// </summary>
        public float FH()
        {
            return 0f;
        }

        /// <summary>
        /// Both arguments are ignored; no range check is made, so negative or out-of-range values
        /// also give 0.
        /// </summary>
        public float GH(long charIndex, long charCount)
        {
            return 0f;
        }

        public SHD HH(long charIndex)
        {
            return null;
        }

        public SHD IH(long charIndex)
        {
            return null;
        }

        /// <summary>
        /// Unlike HH and IH, this returns a fresh NND on every call rather than null, so callers
        /// get a distinct object each time.
        /// </summary>
        public NND JH(long charIndex)
        {
            return new NND();
        }

        public float KH(long charIndex)
        {
            return 0f;
        }

        /// <summary>
        /// Every point maps to index 0, including a null point.
        /// </summary>
        public long LH(SHD point)
        {
            return 0;
        }

        /// <summary>
        /// The range is not checked or used; the call has no effect.
        /// </summary>
        public void MH(long charIndex, long charCount)
        {

        }
        #endregion
    }
}
