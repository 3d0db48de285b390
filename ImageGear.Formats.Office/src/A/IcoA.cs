/*
 * Builds list numbering for paragraphs and feeds paragraph text to WPF text formatting. EYC.J is
 * called once per numbered paragraph and compares the paragraph's level and numbering id
 * (NumberingStyle.E) with the open list. It then appends to that list, nests one level deeper,
 * steps back to the parent list, or opens a fresh list through StartList. Every path that numbers
 * a paragraph ends in FYC.D, which creates the item and its marker. levelsByNumbering keeps, per
 * numbering id and level, the last list opened there, so a later list with the same marker style
 * continues its count. GYC serves the text of a ZRC paragraph, which must be set through C before
 * layout asks for runs.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Windows.Media.TextFormatting;

namespace A {
	internal class EYC {
		/// <summary>
		/// Static, so it is shared by every EYC instance; when non-null, J merges the style that
		/// context.X returns for this id into the paragraph style before numbering.
		/// </summary>
		private static string overrideStyleId;

		private KWC currentList;

		private VSC numberingHandler = new VSC();

		/// <summary>
		/// Keyed by NumberingStyle.E; list position is the level index, and each slot holds the
		/// most recent list opened at that level so later lists can continue its count.
		/// </summary>
		private Dictionary<int, List<LevelSlot>> levelsByNumbering = new Dictionary<int, List<LevelSlot>>();

		/// <summary>
		/// -1 means no list is open, which makes the next numbered paragraph start one through
		/// StartList.
		/// </summary>
		private int currentLevel = -1;

		private int currentNumberingId = -1;

		public static string G {
			get {
				return EYC.overrideStyleId;
			}
			set {
				EYC.overrideStyleId = value;
			}
		}

		/// <summary>
		/// Also clears the static G for all instances; unlike I(true) it leaves currentLevel and
		/// currentList unchanged.
		/// </summary>
		public void H() {
			EYC.G = (null);
			this.levelsByNumbering.Clear();
			this.numberingHandler.C();
			this.currentNumberingId = (-1);
		}

		/// <summary>
		/// With clearAll the remembered level roots are dropped so counting restarts; without it
		/// only the open list is closed, and the slots still allow a later list to continue
		/// numbering.
		/// </summary>
		public void I(bool clearAll) {
			if (clearAll) {
				this.levelsByNumbering.Clear();
				this.numberingHandler.C();
				this.currentNumberingId = (-1);
			}
			if (this.currentLevel != -1) {
				this.currentLevel = (-1);
				this.currentList = (null);
			}
		}

		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
		public void J(NNC paragraph, NVC style, ONC context) {
			style.T((null));
			// When the numbering style and paragraph style share an id, the open list is closed
			// (slots kept) and numberingHandler handles the paragraph instead.
			if (style.Id != null) {
				if (paragraph.Style.Id != null) {
					if (style.Id == paragraph.Style.Id) {
						this.I(false);
						this.numberingHandler.D(paragraph, style, context);
						return;
					}
				}
			}
			// No level definition means the paragraph is not numbered, and all state stays as it
			// was.
			if (style.NumberingStyle.F == null) {
				return;
			}
			global::DocumentFormat.OpenXml.Wordprocessing.Level level;
			level = style.NumberingStyle.F;
			NVC mergedStyle;
			mergedStyle = paragraph.Style;
			if (EYC.G != null) {
				mergedStyle = NVC.R(mergedStyle, context.X(EYC.G), context);
			}
			if (!this.levelsByNumbering.ContainsKey(paragraph.Style.NumberingStyle.E)) {
				this.levelsByNumbering.Add(paragraph.Style.NumberingStyle.E, new List<LevelSlot>());
			}
			List<LevelSlot> levels;
			levels = this.levelsByNumbering[paragraph.Style.NumberingStyle.E];
			// Pads the slot list so CurrentLevelIndex is a valid index; e.g. Count 1 and index 2
			// adds two slots.
			while (style.NumberingStyle.CurrentLevelIndex >= levels.Count) {
				levels.Add(new LevelSlot());
			}
			mergedStyle = NVC.R(mergedStyle, style, context);
			if (this.currentLevel == -1) {
				this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
				this.StartList(mergedStyle, paragraph, levels, context);
				return;
			}
			// Same level and same numbering id appends to the open list; a different id opens a
			// new list instead.
			if (mergedStyle.NumberingStyle.CurrentLevelIndex == this.currentLevel) {
				if (this.currentNumberingId != mergedStyle.NumberingStyle.E) {
					this.StartList(mergedStyle, paragraph, levels, context);
					return;
				}
				FYC.D(this.currentList, paragraph, context);
			} else if (mergedStyle.NumberingStyle.CurrentLevelIndex > this.currentLevel) {
				if (this.currentNumberingId != mergedStyle.NumberingStyle.E) {
					this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
					this.StartList(mergedStyle, paragraph, levels, context);
					return;
				}
				// Only a step exactly one level deeper nests; a jump such as 0 to 2 opens a fresh
				// list at level 2.
				if (mergedStyle.NumberingStyle.CurrentLevelIndex != this.currentLevel + 1) {
					this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
					this.StartList(mergedStyle, paragraph, levels, context);
					return;
				}
				this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
				KWC subList;
				subList = new KWC(this.currentLevel, this.currentList.I);
				subList.K = mergedStyle;
				// A nested list continues the earlier list at this level only if marker styles
				// match and LevelRestart is 0: G becomes that list's J + 1 (J of 3 gives 4) and
				// Next links back to it.
				if (levels[this.currentLevel].Root != null) {
					if (levels[this.currentLevel].Root.H.Style == subList.H.Style) {
						if (level.LevelRestart != null) {
							if (level.LevelRestart.Val != null) {
								if (level.LevelRestart.Val.Value == 0) {
									subList.G = levels[this.currentLevel].Root.J + 1;
									subList.Next = levels[this.currentLevel].Root;
								}
							}
						}
					}
				}
				// The slot always takes the new list, whether or not it continues the earlier one.
				levels[this.currentLevel].Root = subList;
				FYC.D(subList, paragraph, context);
				this.currentList = subList;
			} else if (mergedStyle.NumberingStyle.CurrentLevelIndex == mergedStyle.NumberingStyle.FirstLevelIndex) {
				this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
				this.StartList(mergedStyle, paragraph, levels, context);
			} else if (mergedStyle.NumberingStyle.CurrentLevelIndex != this.currentLevel - 1) {
				this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
				this.StartList(mergedStyle, paragraph, levels, context);
			} else if (this.currentNumberingId != mergedStyle.NumberingStyle.E) {
				this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
				this.StartList(mergedStyle, paragraph, levels, context);
			} else {
				// One level up with the same numbering returns to the parent item's list; if there
				// is none, the paragraph gets no item and currentLevel is left unchanged.
				if (this.currentList.ParentItem == null || this.currentList.ParentItem.Root == null) {
					return;
				}
				this.currentLevel = mergedStyle.NumberingStyle.CurrentLevelIndex;
				this.currentList = this.currentList.ParentItem.Root;
				FYC.D(this.currentList, paragraph, context);
			}
		}

		private void StartList(NVC style, NNC paragraph, List<LevelSlot> levels, ONC context) {
			// Switching numbering ids at a non-first level drops the remembered list at that level
			// so the new list does not continue it.
			if (this.currentNumberingId != -1) {
				if (this.currentNumberingId != style.NumberingStyle.E) {
					if (style.NumberingStyle.CurrentLevelIndex != style.NumberingStyle.FirstLevelIndex) {
						levels[this.currentLevel].Root = (null);
					}
				}
			}
			this.currentNumberingId = style.NumberingStyle.E;
			this.currentList = new KWC(this.currentLevel, null);
			this.currentList.K = style;
			// Unlike the nested path, continuation here needs only matching marker styles;
			// LevelRestart is not checked.
			if (levels[this.currentLevel].Root != null) {
				if (levels[this.currentLevel].Root.H.Style == this.currentList.H.Style) {
					this.currentList.G = levels[this.currentLevel].Root.J + 1;
					this.currentList.Next = levels[this.currentLevel].Root;
				}
			}
			levels[this.currentLevel].Root = this.currentList;
			FYC.D(this.currentList, paragraph, context);
		}

		private class LevelSlot {
			private KWC root;

			public KWC Root {
				get {
					return this.root;
				}
				set {
					this.root = value;
				}
			}
		}
	}
	internal class FYC {
		private KWC root;

		private JWC marker;

		private int index;

		private FYC() {
		}

		public KWC Root {
			get {
				return this.root;
			}
			private set {
				this.root = value;
			}
		}

		public JWC Marker {
			get {
				return this.marker;
			}
			private set {
				this.marker = value;
			}
		}

		public int Index {
			get {
				return this.index;
			}
			private set {
				this.index = value;
			}
		}

		/// <summary>
		/// Index is the number of items already in the list plus list.G; e.g. two items and G of 1
		/// give 3. The marker is created before the item is added and rendered after.
		/// </summary>
		public static void D(KWC list, NNC paragraph, ONC context) {
			FYC item;
			item = new FYC();
			item.Root = list;
			item.Marker = list.H.L(item);
			item.Index = list.Items.Count + list.G;
			item.Root.Items.Add(item);
			item.Marker.M(paragraph, null, context);
		}
	}
	internal class GYC : TextSource {
		private ZRC paragraph;

		private ONC context;

		public ZRC C {
			set {
				this.paragraph = value;
			}
		}

		public GYC(ONC context) {
			this.context = context;
		}

		public override TextRun GetTextRun(int textSourceCharacterIndex) {
			// Everything from the requested index to the end is returned as one run with the
			// paragraph's style; past the end, a one-character end-of-paragraph ends the layout.
			if (textSourceCharacterIndex < this.paragraph.Text.Length) {
				return new RQC(this.paragraph.Text, textSourceCharacterIndex, this.paragraph.Text.Length - textSourceCharacterIndex, new BSC(this.paragraph.Style, this.context), this.paragraph);
			}
			return new TextEndOfParagraph(1);
		}

		public override TextSpan<CultureSpecificCharacterBufferRange> GetPrecedingText(int textSourceCharacterIndexLimit) {
			CultureSpecificCharacterBufferRange range;
			// Reports no preceding text: an empty range at length 0.
			range = new CultureSpecificCharacterBufferRange(System.Globalization.CultureInfo.CurrentCulture, default(CharacterBufferRange));
			TextSpan<CultureSpecificCharacterBufferRange> span;
			span = new TextSpan<CultureSpecificCharacterBufferRange>(0, range);
			return span;
		}

		public override int GetTextEffectCharacterIndexFromTextSourceCharacterIndex(int textSourceCharacterIndex) {
			throw new System.NotImplementedException(JZC.B(4288));
		}
	}
}
