/*
 * Wraps one XML element and gives typed, index-based access to its thirteen attributes with no
 * namespace (ID, language, styleCode, abbr, axis, headers, scope, rowspan, colspan, align, char,
 * charoff, valign) and its ten child element kinds in the urn:hl7-org:v3 namespace (content,
 * linkHtml, sub, sup, br, footnote, footnoteRef, renderMultiMedia, paragraph, list). Nothing is
 * cached: every count, getter, cursor and enumerator step reads the underlying DOM through the
 * Node base helpers, so a change made through one accessor is seen at once by all the others. Each
 * constructor calls SetCollectionParents so the nested collection objects can give their
 * enumerators a reference back to this instance, and the enumerators then loop by index against
 * the live count. AdjustPrefix visits the attributes first, then each child element kind in a
 * fixed order, and recurses into a fresh wrapper for each child element.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
  /// <summary>
  /// Generated strucDoc:tdType class definition. Derived from Node.
  /// </summary>
  internal class StrucDoc_Td : Node
  {
    /// <summary>
    /// Enumerable view over the ID attribute of the owning cell. It stores only a back reference,
    /// set through Parent, and builds a fresh IDEnumerator on every GetEnumerator call, so two
    /// loops over the same collection never share a position.
    /// </summary>
    internal class IDCollection : System.Collections.IEnumerable
    {
      /// <summary>
      /// Stays null until the owner's SetCollectionParents runs; an enumerator made before that
      /// would throw NullReferenceException at its first MoveNext, when it reads parent.IDCount.
      /// </summary>
      private StrucDoc_Td parent;
      /// <summary>
      /// Write-only on purpose of the code as shown: only the owning StrucDoc_Td assigns it, from
      /// SetCollectionParents, and nothing reads it back except through the enumerators.
      /// </summary>
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Typed entry point that hands back the concrete IDEnumerator, whose Current is typed
      /// SchemaString; the explicit interface method below forwards here so callers using the
      /// non-generic IEnumerable get the very same enumerator.
      /// </summary>
      internal IDEnumerator GetEnumerator() { return new IDEnumerator(parent); }
      /// <summary>
      /// Explicit System.Collections.IEnumerable implementation; it only widens the return type to
      /// IEnumerator and adds no behaviour of its own.
      /// </summary>
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>IDEnumerator class</summary>
    internal class IDEnumerator : System.Collections.IEnumerator
    {
      /// <summary>
      /// Position of the enumerator; -1 means before the first item, and MoveNext increments before
      /// comparing, so the first successful call lands on index 0.
      /// </summary>
      private int nIndex;
      private StrucDoc_Td parent;

      /// <summary>
      /// Captures the owning cell, not a snapshot of its attributes, so every later MoveNext and
      /// Current asks the live DOM again.
      /// </summary>
      internal IDEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      /// <summary>
      /// Puts the position back before the first item; the next MoveNext then starts at index 0
      /// again, re-reading the count.
      /// </summary>
      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Pre-increments, then compares with the owner's IDCount, read fresh on every call. With one
      /// ID attribute: first call gives nIndex 0 and 0 &lt; 1 is true, second gives 1 and 1 &lt; 1
      /// is false. The index keeps rising on further calls, so the result stays false until Reset.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.IDCount; }
      /// <summary>
      /// Calls GetIDAt with the current index on every read, so each access builds a new
      /// SchemaString from the attribute's current value; it is only meaningful after MoveNext has
      /// returned true.
      /// </summary>
      internal SchemaString Current { get { return parent.GetIDAt(nIndex); } }
      /// <summary>
      /// Non-generic IEnumerator.Current; returns the same value as the typed Current above, seen
      /// as object.
      /// </summary>
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Created by the field initializer, which runs before any constructor body; its Parent is
    /// filled in later by SetCollectionParents, so the collection cannot be enumerated until
    /// construction finishes.
    /// </summary>
    internal StrucDoc_Td.IDCollection MyIDs = new StrucDoc_Td.IDCollection();

    /// <summary>
    /// Same pattern as IDCollection, for the language attribute; the Parent back reference is its
    /// only state.
    /// </summary>
    internal class languageCollection : System.Collections.IEnumerable
    {
      /// <summary>
      /// Null until SetCollectionParents assigns the owning cell.
      /// </summary>
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Each call returns a new languageEnumerator starting before the first item.
      /// </summary>
      internal languageEnumerator GetEnumerator() { return new languageEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>languageEnumerator class</summary>
    internal class languageEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      /// <summary>
      /// Starts at -1 so the first MoveNext moves to index 0.
      /// </summary>
      internal languageEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound is parent.languageCount, re-read on every call; since the attribute can appear at
      /// most once on an element, a loop runs for zero or one step.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.languageCount; }
      /// <summary>
      /// Reads the attribute afresh through GetlanguageAt on each access rather than holding a
      /// value from MoveNext.
      /// </summary>
      internal SchemaString Current { get { return parent.GetlanguageAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Enumerable for the language attribute; usable only once SetCollectionParents has given it
    /// its parent.
    /// </summary>
    internal StrucDoc_Td.languageCollection Mylanguages = new StrucDoc_Td.languageCollection();

    /// <summary>
    /// Enumerable view over the styleCode attribute, following the IDCollection pattern.
    /// </summary>
    internal class styleCodeCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// A fresh styleCodeEnumerator per call, so nested or repeated loops are independent.
      /// </summary>
      internal styleCodeEnumerator GetEnumerator() { return new styleCodeEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>styleCodeEnumerator class</summary>
    internal class styleCodeEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal styleCodeEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Compares against styleCodeCount, which comes straight from DomChildCount on each call, so
      /// removing the attribute mid-loop ends the loop at the next step.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.styleCodeCount; }
      /// <summary>
      /// Builds a new SchemaString from the attribute value each time it is read.
      /// </summary>
      internal SchemaString Current { get { return parent.GetstyleCodeAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over styleCode; its Parent is set in SetCollectionParents after the base
    /// constructor has run.
    /// </summary>
    internal StrucDoc_Td.styleCodeCollection MystyleCodes = new StrucDoc_Td.styleCodeCollection();

    /// <summary>
    /// Enumerable view over the abbr attribute; stores only a back reference to the owning cell.
    /// </summary>
    internal class abbrCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new abbrEnumerator positioned before the first item.
      /// </summary>
      internal abbrEnumerator GetEnumerator() { return new abbrEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>abbrEnumerator class</summary>
    internal class abbrEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal abbrEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Pre-increment then bound check against the live abbrCount; zero attributes means the first
      /// call already returns false, since 0 &lt; 0 is false.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.abbrCount; }
      /// <summary>
      /// Delegates to GetabbrAt with the current index; valid only after a true MoveNext.
      /// </summary>
      internal SchemaString Current { get { return parent.GetabbrAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over abbr, wired to this cell by SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.abbrCollection Myabbrs = new StrucDoc_Td.abbrCollection();

    /// <summary>
    /// Enumerable view over the axis attribute, with the same single back-reference state.
    /// </summary>
    internal class axisCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// New axisEnumerator per call, each with its own index.
      /// </summary>
      internal axisEnumerator GetEnumerator() { return new axisEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>axisEnumerator class</summary>
    internal class axisEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal axisEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Index is checked against parent.axisCount on every call rather than against a count
      /// captured at the start.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.axisCount; }
      /// <summary>
      /// Each read returns a new SchemaString built from the axis attribute's current value.
      /// </summary>
      internal SchemaString Current { get { return parent.GetaxisAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over axis; the field keeps its Myaxiss spelling as generated.
    /// </summary>
    internal StrucDoc_Td.axisCollection Myaxiss = new StrucDoc_Td.axisCollection();

    /// <summary>
    /// Enumerable view over the headers attribute.
    /// </summary>
    internal class headersCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new headersEnumerator starting at -1.
      /// </summary>
      internal headersEnumerator GetEnumerator() { return new headersEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>headersEnumerator class</summary>
    internal class headersEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal headersEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound is the live headersCount, so the loop length reflects the element at each step.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.headersCount; }
      /// <summary>
      /// Reads through GetheadersAt each time; no value is held between MoveNext and Current.
      /// </summary>
      internal SchemaString Current { get { return parent.GetheadersAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over headers, with its parent assigned in SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.headersCollection Myheaderss = new StrucDoc_Td.headersCollection();

    /// <summary>
    /// Enumerable view over the scope attribute; unlike the string-valued ones its enumerator
    /// yields scopeType values.
    /// </summary>
    internal class scopeCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new scopeEnumerator per call.
      /// </summary>
      internal scopeEnumerator GetEnumerator() { return new scopeEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>scopeEnumerator class</summary>
    internal class scopeEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal scopeEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Checks the pre-incremented index against the live scopeCount.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.scopeCount; }
      /// <summary>
      /// Typed as scopeType, because GetscopeAt wraps the raw attribute text in that type instead
      /// of SchemaString.
      /// </summary>
      internal scopeType Current { get { return parent.GetscopeAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over scope, wired up by SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.scopeCollection Myscopes = new StrucDoc_Td.scopeCollection();

    /// <summary>
    /// Enumerable view over the rowspan attribute; values come back as SchemaString text, not as
    /// numbers.
    /// </summary>
    internal class rowspanCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Each call starts an independent rowspanEnumerator.
      /// </summary>
      internal rowspanEnumerator GetEnumerator() { return new rowspanEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>rowspanEnumerator class</summary>
    internal class rowspanEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal rowspanEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Index against live rowspanCount; one rowspan attribute yields exactly one step.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.rowspanCount; }
      /// <summary>
      /// Rowspan text is wrapped in SchemaString on each read; no numeric parsing takes place here.
      /// </summary>
      internal SchemaString Current { get { return parent.GetrowspanAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over rowspan, given its parent in SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.rowspanCollection Myrowspans = new StrucDoc_Td.rowspanCollection();

    /// <summary>
    /// Enumerable view over the colspan attribute, yielding SchemaString text.
    /// </summary>
    internal class colspanCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new colspanEnumerator at index -1.
      /// </summary>
      internal colspanEnumerator GetEnumerator() { return new colspanEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>colspanEnumerator class</summary>
    internal class colspanEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal colspanEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Pre-increment, then compare with the live colspanCount.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.colspanCount; }
      /// <summary>
      /// Wraps the current colspan attribute value as SchemaString on every access.
      /// </summary>
      internal SchemaString Current { get { return parent.GetcolspanAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over colspan; usable once SetCollectionParents has run.
    /// </summary>
    internal StrucDoc_Td.colspanCollection Mycolspans = new StrucDoc_Td.colspanCollection();

    /// <summary>
    /// Enumerable view over the align attribute; its enumerator yields alignType values.
    /// </summary>
    internal class alignCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Fresh alignEnumerator per call.
      /// </summary>
      internal alignEnumerator GetEnumerator() { return new alignEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>alignEnumerator class</summary>
    internal class alignEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal alignEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound is the live alignCount, re-read each call.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.alignCount; }
      /// <summary>
      /// Typed as alignType because GetalignAt wraps the attribute text in that type.
      /// </summary>
      internal alignType Current { get { return parent.GetalignAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over align, with its parent set in SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.alignCollection Myaligns = new StrucDoc_Td.alignCollection();

    /// <summary>
    /// Enumerable view over the attribute named "char" in the XML; every char2 member of this class
    /// reads or writes that attribute.
    /// </summary>
    internal class char2Collection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new char2Enumerator starting before the first item.
      /// </summary>
      internal char2Enumerator GetEnumerator() { return new char2Enumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>char2Enumerator class</summary>
    internal class char2Enumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal char2Enumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Uses char2Count, which counts attributes named "char", as the bound.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.char2Count; }
      /// <summary>
      /// Reads the "char" attribute through Getchar2At on each access.
      /// </summary>
      internal SchemaString Current { get { return parent.Getchar2At(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection for the "char" attribute, wired by SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.char2Collection Mychar2s = new StrucDoc_Td.char2Collection();

    /// <summary>
    /// Enumerable view over the charoff attribute.
    /// </summary>
    internal class charoffCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// New charoffEnumerator per call.
      /// </summary>
      internal charoffEnumerator GetEnumerator() { return new charoffEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>charoffEnumerator class</summary>
    internal class charoffEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal charoffEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Pre-increment and compare with the live charoffCount.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.charoffCount; }
      /// <summary>
      /// Builds a new SchemaString from the charoff attribute on every read.
      /// </summary>
      internal SchemaString Current { get { return parent.GetcharoffAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over charoff, given its parent in SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.charoffCollection Mycharoffs = new StrucDoc_Td.charoffCollection();

    /// <summary>
    /// Enumerable view over the valign attribute; its enumerator yields valignType values.
    /// </summary>
    internal class valignCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns an independent valignEnumerator.
      /// </summary>
      internal valignEnumerator GetEnumerator() { return new valignEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>valignEnumerator class</summary>
    internal class valignEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal valignEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound check against valignCount, read from the DOM each time.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.valignCount; }
      /// <summary>
      /// Typed as valignType because GetvalignAt wraps the text in that type.
      /// </summary>
      internal valignType Current { get { return parent.GetvalignAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over valign, wired by SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.valignCollection Myvaligns = new StrucDoc_Td.valignCollection();

    /// <summary>
    /// Enumerable view over child content elements in the urn:hl7-org:v3 namespace; unlike the
    /// attribute collections, several children can exist, so loops may run more than once.
    /// </summary>
    internal class contentCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new contentEnumerator per call.
      /// </summary>
      internal contentEnumerator GetEnumerator() { return new contentEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>contentEnumerator class</summary>
    internal class contentEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal contentEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound is contentCount, the number of matching child elements now present, which may be
      /// more than contentMaxCount; with two content children the calls yield indexes 0 and 1, then
      /// 2 &lt; 2 is false.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.contentCount; }
      /// <summary>
      /// Each access makes a new StrucDoc_Content wrapper over the same DOM node, so changes made
      /// through the wrapper change the document itself.
      /// </summary>
      internal StrucDoc_Content Current { get { return parent.GetcontentAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over content children, wired by SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.contentCollection Mycontents = new StrucDoc_Td.contentCollection();

    /// <summary>
    /// Enumerable view over linkHtml child elements.
    /// </summary>
    internal class linkHtmlCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a fresh linkHtmlEnumerator.
      /// </summary>
      internal linkHtmlEnumerator GetEnumerator() { return new linkHtmlEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>linkHtmlEnumerator class</summary>
    internal class linkHtmlEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal linkHtmlEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound is the live linkHtmlCount; children added or removed during the loop change the
      /// number of steps.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.linkHtmlCount; }
      /// <summary>
      /// Wraps the current linkHtml child node in a new StrucDoc_LinkHtml each time it is read.
      /// </summary>
      internal StrucDoc_LinkHtml Current { get { return parent.GetlinkHtmlAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over linkHtml children.
    /// </summary>
    internal StrucDoc_Td.linkHtmlCollection MylinkHtmls = new StrucDoc_Td.linkHtmlCollection();

    /// <summary>
    /// Enumerable view over sub child elements.
    /// </summary>
    internal class subCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// New subEnumerator per call.
      /// </summary>
      internal subEnumerator GetEnumerator() { return new subEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>subEnumerator class</summary>
    internal class subEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal subEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Pre-increment, then compare with subCount from the DOM.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.subCount; }
      /// <summary>
      /// Returns a new StrucDoc_Sub wrapper around the index-th sub child.
      /// </summary>
      internal StrucDoc_Sub Current { get { return parent.GetsubAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over sub children, wired by SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.subCollection Mysubs = new StrucDoc_Td.subCollection();

    /// <summary>
    /// Enumerable view over sup child elements.
    /// </summary>
    internal class supCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Fresh supEnumerator per call.
      /// </summary>
      internal supEnumerator GetEnumerator() { return new supEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>supEnumerator class</summary>
    internal class supEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal supEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound check against the live supCount.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.supCount; }
      /// <summary>
      /// New StrucDoc_Sup wrapper over the current sup child on each access.
      /// </summary>
      internal StrucDoc_Sup Current { get { return parent.GetsupAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over sup children.
    /// </summary>
    internal StrucDoc_Td.supCollection Mysups = new StrucDoc_Td.supCollection();

    /// <summary>
    /// Enumerable view over br child elements.
    /// </summary>
    internal class brCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new brEnumerator at -1.
      /// </summary>
      internal brEnumerator GetEnumerator() { return new brEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>brEnumerator class</summary>
    internal class brEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal brEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Index against brCount, re-read on every call.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.brCount; }
      /// <summary>
      /// Wraps the index-th br child in a new StrucDoc_Br.
      /// </summary>
      internal StrucDoc_Br Current { get { return parent.GetbrAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over br children.
    /// </summary>
    internal StrucDoc_Td.brCollection Mybrs = new StrucDoc_Td.brCollection();

    /// <summary>
    /// Enumerable view over footnote child elements.
    /// </summary>
    internal class footnoteCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// New footnoteEnumerator per call.
      /// </summary>
      internal footnoteEnumerator GetEnumerator() { return new footnoteEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>footnoteEnumerator class</summary>
    internal class footnoteEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal footnoteEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Pre-increment and compare with the live footnoteCount.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.footnoteCount; }
      /// <summary>
      /// Returns a fresh StrucDoc_Footnote over the current child node.
      /// </summary>
      internal StrucDoc_Footnote Current { get { return parent.GetfootnoteAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over footnote children, wired by SetCollectionParents.
    /// </summary>
    internal StrucDoc_Td.footnoteCollection Myfootnotes = new StrucDoc_Td.footnoteCollection();

    /// <summary>
    /// Enumerable view over footnoteRef child elements.
    /// </summary>
    internal class footnoteRefCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Fresh footnoteRefEnumerator per call.
      /// </summary>
      internal footnoteRefEnumerator GetEnumerator() { return new footnoteRefEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>footnoteRefEnumerator class</summary>
    internal class footnoteRefEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal footnoteRefEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound is footnoteRefCount from the DOM, checked each step.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.footnoteRefCount; }
      /// <summary>
      /// New StrucDoc_FootnoteRef wrapper on each read.
      /// </summary>
      internal StrucDoc_FootnoteRef Current { get { return parent.GetfootnoteRefAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over footnoteRef children.
    /// </summary>
    internal StrucDoc_Td.footnoteRefCollection MyfootnoteRefs = new StrucDoc_Td.footnoteRefCollection();

    /// <summary>
    /// Enumerable view over renderMultiMedia child elements.
    /// </summary>
    internal class renderMultiMediaCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new renderMultiMediaEnumerator.
      /// </summary>
      internal renderMultiMediaEnumerator GetEnumerator() { return new renderMultiMediaEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>renderMultiMediaEnumerator class</summary>
    internal class renderMultiMediaEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal renderMultiMediaEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Compares the pre-incremented index with the live renderMultiMediaCount.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.renderMultiMediaCount; }
      /// <summary>
      /// Wraps the index-th renderMultiMedia child in a new StrucDoc_RenderMultiMedia.
      /// </summary>
      internal StrucDoc_RenderMultiMedia Current { get { return parent.GetrenderMultiMediaAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over renderMultiMedia children.
    /// </summary>
    internal StrucDoc_Td.renderMultiMediaCollection MyrenderMultiMedias = new StrucDoc_Td.renderMultiMediaCollection();

    /// <summary>
    /// Enumerable view over paragraph child elements.
    /// </summary>
    internal class paragraphCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Fresh paragraphEnumerator per call.
      /// </summary>
      internal paragraphEnumerator GetEnumerator() { return new paragraphEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>paragraphEnumerator class</summary>
    internal class paragraphEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal paragraphEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Bound is paragraphCount, read from the DOM on every call.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.paragraphCount; }
      /// <summary>
      /// Returns a new StrucDoc_Paragraph over the current paragraph child.
      /// </summary>
      internal StrucDoc_Paragraph Current { get { return parent.GetparagraphAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over paragraph children.
    /// </summary>
    internal StrucDoc_Td.paragraphCollection Myparagraphs = new StrucDoc_Td.paragraphCollection();

    /// <summary>
    /// Enumerable view over list child elements, the last of the ten element kinds.
    /// </summary>
    internal class listCollection : System.Collections.IEnumerable
    {
      private StrucDoc_Td parent;
      internal StrucDoc_Td Parent { set{ parent = value;} }

      /// <summary>
      /// Returns a new listEnumerator.
      /// </summary>
      internal listEnumerator GetEnumerator() { return new listEnumerator(parent); }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>listEnumerator class</summary>
    internal class listEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private StrucDoc_Td parent;

      internal listEnumerator(StrucDoc_Td par) { parent = par; nIndex = -1; }

      public void Reset() { nIndex = -1; }
      /// <summary>
      /// Pre-increment, then compare with the live listCount.
      /// </summary>
      public bool MoveNext() { nIndex++; return nIndex < parent.listCount; }
      /// <summary>
      /// Wraps the index-th list child in a new StrucDoc_List on each access.
      /// </summary>
      internal StrucDoc_List Current { get { return parent.GetlistAt(nIndex); } }
      object System.Collections.IEnumerator.Current { get { return Current; } }
    }
    /// <summary>
    /// Collection over list children; like every collection field it is usable only after
    /// SetCollectionParents has set its parent.
    /// </summary>
    internal StrucDoc_Td.listCollection Mylists = new StrucDoc_Td.listCollection();
    /// <summary>
    /// Wraps an XmlDocument through the base constructor; the body then links all collections back
    /// to this instance.
    /// </summary>
    internal StrucDoc_Td(System.Xml.XmlDocument doc) :
      base(doc)
    {
      // Must come after the base call so that every collection's enumerator reaches a fully built
      // cell; without it every enumeration would fail on a null parent.
      SetCollectionParents();
    }
    /// <summary>
    /// Wraps an existing XmlNode, the form used by the getters and by AdjustPrefix when they build
    /// child wrappers.
    /// </summary>
    internal StrucDoc_Td(System.Xml.XmlNode node) :
      base(node)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// Builds from another Node through the base constructor, then wires the collections like the
    /// others.
    /// </summary>
    internal StrucDoc_Td(Node node) :
      base(node)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// Builds through the base constructor from a Document, namespace URI, prefix and name; the
    /// collections are wired only after that base work is done.
    /// </summary>
    internal StrucDoc_Td(Document doc,string namespaceURI,
      string prefix,string name) : 
      base(doc,namespaceURI,prefix,name)
    {
      // Same wiring step as in the other constructors; each of the four constructors calls it
      // exactly once.
      SetCollectionParents();
    }


    // Value property accessor
    internal SchemaString GetValue() { return new SchemaString(GetDomNodeValue(domNode)); }
    /// <summary>
    /// Writes the text form of newValue into this node through SetDomNodeValue; a null newValue
    /// throws NullReferenceException at the ToString call.
    /// </summary>
    internal void SetValue(ISchemaType newValue) { SetDomNodeValue(domNode, newValue.ToString()); }
    /// <summary>
    /// Plain alias of SetValue, with the same effect and the same null behaviour.
    /// </summary>
    internal void Assign(ISchemaType newValue) { SetValue(newValue); }
    /// <summary>
    /// Property form of GetValue and SetValue; the getter builds a new SchemaString from the node's
    /// current value on every read.
    /// </summary>
    internal SchemaString Value
    {
      get { return new SchemaString(GetDomNodeValue(domNode)); }
      // Setter stores value.ToString(), so any type's text form can be written this way.
      set { SetDomNodeValue(domNode, value.ToString()); }
    }

    /// <summary>
    /// Walks each attribute and child element kind in a fixed order, handing every match to
    /// InternalAdjustPrefix, and recurses into the child elements. The order follows the kind, not
    /// the document order: all ID attributes first, then language and so on, then all content
    /// elements, then linkHtml, ending with list.
    /// </summary>
    internal override void AdjustPrefix()
    {
      // Standard cursor loop: GetDomFirstChild starts it and GetDomNextChild advances from the
      // current node until it returns null, so an absent attribute makes the loop body run zero
      // times.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "ID", curNode))
      {
        // Attributes are passed with false, elements below with true; the flag is the only
        // difference in how the two are handed over.
        InternalAdjustPrefix(curNode, false);
      }
      // Same cursor loop for the language attribute.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "language"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "language", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for styleCode.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for abbr.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "abbr"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "abbr", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for axis.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "axis"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "axis", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for headers.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "headers"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "headers", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for scope; scope values are not wrapped in scopeType here, only the node is
      // passed on.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "scope"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "scope", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for rowspan.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "rowspan"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "rowspan", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for colspan.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "colspan"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "colspan", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for align.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "align"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "align", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // The attribute name here is "char", the XML name behind the char2 members.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "char"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "char", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for charoff.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "charoff"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "charoff", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Same loop for valign, the last attribute visited before the child elements.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "valign"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Attribute, "", "valign", curNode))
      {
        InternalAdjustPrefix(curNode, false);
      }
      // Child elements are matched by the urn:hl7-org:v3 namespace as well as by name, so a
      // content element in another namespace is not visited.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", curNode))
      {
        // The element node itself is passed with true before its subtree is handled.
        InternalAdjustPrefix(curNode, true);
        // Wraps the child in a new StrucDoc_Content and calls its own AdjustPrefix, so the walk
        // reaches every depth of nested content; the wrapper is discarded afterwards.
        new StrucDoc_Content(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode))
      {
        // Handles the linkHtml node, then recurses into it through a fresh wrapper.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the linkHtml subtree.
        new StrucDoc_LinkHtml(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", curNode))
      {
        // Handles the sub element before descending into it.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the sub subtree via a new StrucDoc_Sub.
        new StrucDoc_Sub(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", curNode))
      {
        // Handles the sup element before descending into it.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the sup subtree via a new StrucDoc_Sup.
        new StrucDoc_Sup(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", curNode))
      {
        // Handles the br element.
        InternalAdjustPrefix(curNode, true);
        // Recursion through StrucDoc_Br, kept in line with the other element kinds.
        new StrucDoc_Br(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", curNode))
      {
        // Handles each footnote element.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the footnote subtree.
        new StrucDoc_Footnote(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode))
      {
        // Handles each footnoteRef element.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the footnoteRef subtree.
        new StrucDoc_FootnoteRef(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curNode))
      {
        // Handles each renderMultiMedia element.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the renderMultiMedia subtree.
        new StrucDoc_RenderMultiMedia(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "paragraph"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "paragraph", curNode))
      {
        // Handles each paragraph element.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the paragraph subtree.
        new StrucDoc_Paragraph(curNode).AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "list"); 
          curNode != null; 
          curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "list", curNode))
      {
        // Handles each list element, the last kind visited.
        InternalAdjustPrefix(curNode, true);
        // Recursion into the list subtree, which ends the walk for this cell.
        new StrucDoc_List(curNode).AdjustPrefix();
      }
    }

//
// Element ID
// 
    internal static int GetIDMinCount() { return 0; }
    /// <summary>
    /// A minimum of 0 marks ID as optional; the property and the Get method return the same
    /// constant.
    /// </summary>
    internal static int IDMinCount {get { return 0; } }
    internal static int GetIDMaxCount() { return 1; }
    /// <summary>
    /// A maximum of 1; nothing in this class reads these limits, and AddID appends without checking
    /// them, so staying within them is up to the caller.
    /// </summary>
    internal static int IDMaxCount {get { return 1; } }
    /// <summary>
    /// Counts attributes named ID with an empty namespace URI; since XML allows an attribute name
    /// only once per element, the result is 0 or 1.
    /// </summary>
    internal int GetIDCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "ID");
    }
    /// <summary>
    /// Property twin of GetIDCount, and the bound used by IDEnumerator.MoveNext.
    /// </summary>
    internal int IDCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "ID");
      }
    }
    /// <summary>
    /// True when the ID attribute is present; check this before GetID or the ID property, which
    /// always ask for index 0.
    /// </summary>
    internal bool HasID() 
    { 
      return HasDomChild(NodeType.Attribute, "", "ID");
    }
    /// <summary>
    /// Returns a new, unattached SchemaString; it affects the element only once passed to AddID,
    /// InsertIDAt or ReplaceIDAt.
    /// </summary>
    internal SchemaString NewID()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetIDAt(int index) 
    { 
      // Finds the index-th ID attribute, reads its value and wraps it in a new SchemaString; only
      // index 0 can exist, as GetIDCount shows.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
    }
    /// <summary>
    /// Start of the cursor protocol: returns the first ID attribute node, and the loop ends when
    /// the cursor is null.
    /// </summary>
    internal System.Xml.XmlNode GetStartingIDCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "ID");
    }
    /// <summary>
    /// Moves the cursor to the next ID attribute after curNode; callers stop once it comes back
    /// null.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedIDCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
    }
    internal SchemaString GetIDValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor means the walk has passed its end; reading it throws XmlException "Out of
      // range" instead of returning an empty value.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      // Reads the value straight from the cursor node, without looking it up by index again.
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Shortcut for index 0, the only position the schema bounds allow.
    /// </summary>
    internal SchemaString GetID() 
    { 
      return GetIDAt(0);
    }
    /// <summary>
    /// Read-only; to change the ID use ReplaceIDAt, or RemoveID followed by AddID.
    /// </summary>
    internal SchemaString ID
    { 
      get 
      { 
        return GetIDAt(0);
      }
    }
    /// <summary>
    /// Removes the index-th ID attribute through RemoveDomChildAt; IDCount drops by one afterwards.
    /// </summary>
    internal void RemoveIDAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
    }
    /// <summary>
    /// Removes the first, and only possible, ID attribute.
    /// </summary>
    internal void RemoveID()
    {
      RemoveIDAt(0);
    }
    internal void AddID(SchemaString newValue)
    {
      // Does nothing when newValue reports IsNull, so adding an unset value leaves the element
      // unchanged without any error; otherwise the text form is appended.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
    }
    internal void InsertIDAt(SchemaString newValue,int index)
    {
      // Same IsNull guard as AddID, then inserts at the given position.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
    }
    internal void ReplaceIDAt(SchemaString newValue,int index)
    {
      // Has no IsNull guard, unlike AddID and InsertIDAt: whatever newValue.ToString() returns is
      // written into the index-th ID attribute.
      ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
    }


//
// Element language
// 
    internal static int GetlanguageMinCount() { return 0; }
    /// <summary>
    /// language is optional: minimum 0.
    /// </summary>
    internal static int languageMinCount {get { return 0; } }
    internal static int GetlanguageMaxCount() { return 1; }
    /// <summary>
    /// At most one language attribute; these constants are for callers and are not checked here.
    /// </summary>
    internal static int languageMaxCount {get { return 1; } }
    /// <summary>
    /// Counts attributes named language with no namespace; 0 or 1 on any element.
    /// </summary>
    internal int GetlanguageCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "language");
    }
    /// <summary>
    /// Live count, also the loop bound of languageEnumerator.
    /// </summary>
    internal int languageCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "language");
      }
    }
    /// <summary>
    /// Presence test for language, to call before Getlanguage.
    /// </summary>
    internal bool Haslanguage() 
    { 
      return HasDomChild(NodeType.Attribute, "", "language");
    }
    /// <summary>
    /// Detached SchemaString, not yet part of the element.
    /// </summary>
    internal SchemaString Newlanguage()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetlanguageAt(int index) 
    { 
      // Reads the index-th language attribute and wraps its text as SchemaString.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
    }
    /// <summary>
    /// First language attribute node, or null when it is absent.
    /// </summary>
    internal System.Xml.XmlNode GetStartinglanguageCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "language");
    }
    /// <summary>
    /// Next language attribute after curNode, null at the end.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
    }
    internal SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Throws XmlException "Out of range" for a null cursor.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Always reads index 0.
    /// </summary>
    internal SchemaString Getlanguage() 
    { 
      return GetlanguageAt(0);
    }
    /// <summary>
    /// Read-only property over index 0; writes go through Replace or Add.
    /// </summary>
    internal SchemaString language
    { 
      get 
      { 
        return GetlanguageAt(0);
      }
    }
    /// <summary>
    /// Removes the language attribute at index.
    /// </summary>
    internal void RemovelanguageAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "language", index);
    }
    /// <summary>
    /// Removes index 0.
    /// </summary>
    internal void Removelanguage()
    {
      RemovelanguageAt(0);
    }
    internal void Addlanguage(SchemaString newValue)
    {
      // Skipped entirely when newValue IsNull.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
    }
    internal void InsertlanguageAt(SchemaString newValue,int index)
    {
      // Inserts at index, with the same IsNull skip.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
    }
    internal void ReplacelanguageAt(SchemaString newValue,int index)
    {
      // Writes newValue.ToString() with no IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
    }


//
// Element styleCode
// 
    internal static int GetstyleCodeMinCount() { return 0; }
    /// <summary>
    /// styleCode is optional, with 0 as its minimum.
    /// </summary>
    internal static int styleCodeMinCount {get { return 0; } }
    internal static int GetstyleCodeMaxCount() { return 1; }
    /// <summary>
    /// At most one styleCode; AddstyleCode does not consult this limit.
    /// </summary>
    internal static int styleCodeMaxCount {get { return 1; } }
    /// <summary>
    /// Counts styleCode attributes with no namespace; the result is 0 or 1.
    /// </summary>
    internal int GetstyleCodeCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "styleCode");
    }
    /// <summary>
    /// Live count used by styleCodeEnumerator.
    /// </summary>
    internal int styleCodeCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "styleCode");
      }
    }
    /// <summary>
    /// True only if styleCode is present right now.
    /// </summary>
    internal bool HasstyleCode() 
    { 
      return HasDomChild(NodeType.Attribute, "", "styleCode");
    }
    /// <summary>
    /// New SchemaString, not attached to the cell.
    /// </summary>
    internal SchemaString NewstyleCode()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetstyleCodeAt(int index) 
    { 
      // Wraps the current value of the index-th styleCode attribute.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
    }
    /// <summary>
    /// Cursor start over styleCode attributes.
    /// </summary>
    internal System.Xml.XmlNode GetStartingstyleCodeCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "styleCode");
    }
    /// <summary>
    /// Advances past curNode; null signals the end.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedstyleCodeCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);
    }
    internal SchemaString GetstyleCodeValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor throws XmlException rather than yielding an empty value.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal SchemaString GetstyleCode() 
    { 
      return GetstyleCodeAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal SchemaString styleCode
    { 
      get 
      { 
        return GetstyleCodeAt(0);
      }
    }
    /// <summary>
    /// Removes by index through RemoveDomChildAt.
    /// </summary>
    internal void RemovestyleCodeAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
    }
    /// <summary>
    /// Removes the first styleCode attribute.
    /// </summary>
    internal void RemovestyleCode()
    {
      RemovestyleCodeAt(0);
    }
    internal void AddstyleCode(SchemaString newValue)
    {
      // Appends only when newValue is not IsNull.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
    }
    internal void InsertstyleCodeAt(SchemaString newValue,int index)
    {
      // Inserts only when newValue is not IsNull.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
    }
    internal void ReplacestyleCodeAt(SchemaString newValue,int index)
    {
      // Replaces without an IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
    }


//
// Element abbr
// 
    internal static int GetabbrMinCount() { return 0; }
    /// <summary>
    /// abbr is optional, with 0 as its minimum.
    /// </summary>
    internal static int abbrMinCount {get { return 0; } }
    internal static int GetabbrMaxCount() { return 1; }
    /// <summary>
    /// Maximum one abbr attribute; this is a schema limit only.
    /// </summary>
    internal static int abbrMaxCount {get { return 1; } }
    /// <summary>
    /// Counts abbr attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetabbrCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "abbr");
    }
    /// <summary>
    /// Live count, the bound for abbrEnumerator.
    /// </summary>
    internal int abbrCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "abbr");
      }
    }
    /// <summary>
    /// Presence test for abbr.
    /// </summary>
    internal bool Hasabbr() 
    { 
      return HasDomChild(NodeType.Attribute, "", "abbr");
    }
    /// <summary>
    /// Returns a detached SchemaString for abbr.
    /// </summary>
    internal SchemaString Newabbr()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetabbrAt(int index) 
    { 
      // Reads the index-th abbr attribute into a new SchemaString.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "abbr", index)));
    }
    /// <summary>
    /// First abbr attribute node, null if there is none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingabbrCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "abbr");
    }
    /// <summary>
    /// Next abbr attribute after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedabbrCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "abbr", curNode);
    }
    internal SchemaString GetabbrValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException "Out of range".
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Always index 0.
    /// </summary>
    internal SchemaString Getabbr() 
    { 
      return GetabbrAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal SchemaString abbr
    { 
      get 
      { 
        return GetabbrAt(0);
      }
    }
    /// <summary>
    /// Removes the abbr attribute at index.
    /// </summary>
    internal void RemoveabbrAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "abbr", index);
    }
    /// <summary>
    /// Removes index 0.
    /// </summary>
    internal void Removeabbr()
    {
      RemoveabbrAt(0);
    }
    internal void Addabbr(SchemaString newValue)
    {
      // IsNull values are dropped without effect.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "abbr", newValue.ToString());
    }
    internal void InsertabbrAt(SchemaString newValue,int index)
    {
      // Insert with the same IsNull skip.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "abbr", index, newValue.ToString());
    }
    internal void ReplaceabbrAt(SchemaString newValue,int index)
    {
      // No IsNull check on replace.
      ReplaceDomChildAt(NodeType.Attribute, "", "abbr", index, newValue.ToString());
    }


//
// Element axis
// 
    internal static int GetaxisMinCount() { return 0; }
    /// <summary>
    /// axis is optional, with 0 as its minimum.
    /// </summary>
    internal static int axisMinCount {get { return 0; } }
    internal static int GetaxisMaxCount() { return 1; }
    /// <summary>
    /// Maximum one axis attribute.
    /// </summary>
    internal static int axisMaxCount {get { return 1; } }
    /// <summary>
    /// Counts axis attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetaxisCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "axis");
    }
    /// <summary>
    /// Live count used by axisEnumerator.
    /// </summary>
    internal int axisCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "axis");
      }
    }
    /// <summary>
    /// True when axis is present.
    /// </summary>
    internal bool Hasaxis() 
    { 
      return HasDomChild(NodeType.Attribute, "", "axis");
    }
    /// <summary>
    /// Detached SchemaString for axis.
    /// </summary>
    internal SchemaString Newaxis()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetaxisAt(int index) 
    { 
      // Reads and wraps the index-th axis attribute.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "axis", index)));
    }
    /// <summary>
    /// Cursor start over axis attributes.
    /// </summary>
    internal System.Xml.XmlNode GetStartingaxisCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "axis");
    }
    /// <summary>
    /// Advances the axis cursor; null ends the walk.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedaxisCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "axis", curNode);
    }
    internal SchemaString GetaxisValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut for axis.
    /// </summary>
    internal SchemaString Getaxis() 
    { 
      return GetaxisAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal SchemaString axis
    { 
      get 
      { 
        return GetaxisAt(0);
      }
    }
    /// <summary>
    /// Removes axis at index.
    /// </summary>
    internal void RemoveaxisAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "axis", index);
    }
    /// <summary>
    /// Removes the first axis attribute.
    /// </summary>
    internal void Removeaxis()
    {
      RemoveaxisAt(0);
    }
    internal void Addaxis(SchemaString newValue)
    {
      // Append skipped for IsNull values.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "axis", newValue.ToString());
    }
    internal void InsertaxisAt(SchemaString newValue,int index)
    {
      // Insert skipped for IsNull values.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "axis", index, newValue.ToString());
    }
    internal void ReplaceaxisAt(SchemaString newValue,int index)
    {
      // Replace writes ToString() with no IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "axis", index, newValue.ToString());
    }


//
// Element headers
// 
    internal static int GetheadersMinCount() { return 0; }
    /// <summary>
    /// headers is optional, with 0 as its minimum.
    /// </summary>
    internal static int headersMinCount {get { return 0; } }
    internal static int GetheadersMaxCount() { return 1; }
    /// <summary>
    /// Maximum one headers attribute; the whole value is a single SchemaString.
    /// </summary>
    internal static int headersMaxCount {get { return 1; } }
    /// <summary>
    /// Counts headers attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetheadersCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "headers");
    }
    /// <summary>
    /// Live count used by headersEnumerator.
    /// </summary>
    internal int headersCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "headers");
      }
    }
    /// <summary>
    /// Presence test for headers.
    /// </summary>
    internal bool Hasheaders() 
    { 
      return HasDomChild(NodeType.Attribute, "", "headers");
    }
    /// <summary>
    /// Detached SchemaString for headers.
    /// </summary>
    internal SchemaString Newheaders()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetheadersAt(int index) 
    { 
      // The whole attribute text is wrapped as one SchemaString; no splitting into parts happens
      // here.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "headers", index)));
    }
    /// <summary>
    /// First headers attribute node, null when absent.
    /// </summary>
    internal System.Xml.XmlNode GetStartingheadersCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "headers");
    }
    /// <summary>
    /// Next headers attribute after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedheadersCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "headers", curNode);
    }
    internal SchemaString GetheadersValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException "Out of range".
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal SchemaString Getheaders() 
    { 
      return GetheadersAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal SchemaString headers
    { 
      get 
      { 
        return GetheadersAt(0);
      }
    }
    /// <summary>
    /// Removes headers at index.
    /// </summary>
    internal void RemoveheadersAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "headers", index);
    }
    /// <summary>
    /// Removes the first headers attribute.
    /// </summary>
    internal void Removeheaders()
    {
      RemoveheadersAt(0);
    }
    internal void Addheaders(SchemaString newValue)
    {
      // Append only when not IsNull.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "headers", newValue.ToString());
    }
    internal void InsertheadersAt(SchemaString newValue,int index)
    {
      // Insert only when not IsNull.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "headers", index, newValue.ToString());
    }
    internal void ReplaceheadersAt(SchemaString newValue,int index)
    {
      // Replace without the IsNull guard.
      ReplaceDomChildAt(NodeType.Attribute, "", "headers", index, newValue.ToString());
    }


//
// Element scope
// 
    internal static int GetscopeMinCount() { return 0; }
    /// <summary>
    /// scope is optional, with 0 as its minimum.
    /// </summary>
    internal static int scopeMinCount {get { return 0; } }
    internal static int GetscopeMaxCount() { return 1; }
    /// <summary>
    /// Maximum one scope attribute.
    /// </summary>
    internal static int scopeMaxCount {get { return 1; } }
    /// <summary>
    /// Counts scope attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetscopeCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "scope");
    }
    /// <summary>
    /// Live count used by scopeEnumerator.
    /// </summary>
    internal int scopeCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "scope");
      }
    }
    /// <summary>
    /// Presence test for scope.
    /// </summary>
    internal bool Hasscope() 
    { 
      return HasDomChild(NodeType.Attribute, "", "scope");
    }
    /// <summary>
    /// Returns a new, unattached scopeType rather than a SchemaString.
    /// </summary>
    internal scopeType Newscope()
    {
      return new scopeType();
    }
    // Element accessor, insert, remove, and replace methods
    internal scopeType GetscopeAt(int index) 
    { 
      // Passes the raw attribute text to the scopeType constructor; any checking of the text is
      // left to that type.
      return new scopeType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "scope", index)));
    }
    /// <summary>
    /// Cursor start over scope attributes.
    /// </summary>
    internal System.Xml.XmlNode GetStartingscopeCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "scope");
    }
    /// <summary>
    /// Advances the scope cursor.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedscopeCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "scope", curNode);
    }
    internal scopeType GetscopeValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor throws before any scopeType is built.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      // Builds a scopeType straight from the cursor node's text.
      return new scopeType(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut returning scopeType.
    /// </summary>
    internal scopeType Getscope() 
    { 
      return GetscopeAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal scopeType scope
    { 
      get 
      { 
        return GetscopeAt(0);
      }
    }
    /// <summary>
    /// Removes scope at index.
    /// </summary>
    internal void RemovescopeAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "scope", index);
    }
    /// <summary>
    /// Removes the first scope attribute.
    /// </summary>
    internal void Removescope()
    {
      RemovescopeAt(0);
    }
    internal void Addscope(scopeType newValue)
    {
      // Uses scopeType.IsNull as the guard and stores its ToString() form.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "scope", newValue.ToString());
    }
    internal void InsertscopeAt(scopeType newValue,int index)
    {
      // Inserts the text form of a scopeType that is not IsNull.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "scope", index, newValue.ToString());
    }
    internal void ReplacescopeAt(scopeType newValue,int index)
    {
      // Replaces with the text form, with no IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "scope", index, newValue.ToString());
    }


//
// Element rowspan
// 
    internal static int GetrowspanMinCount() { return 0; }
    /// <summary>
    /// rowspan is optional, with 0 as its minimum.
    /// </summary>
    internal static int rowspanMinCount {get { return 0; } }
    internal static int GetrowspanMaxCount() { return 1; }
    /// <summary>
    /// Maximum one rowspan attribute.
    /// </summary>
    internal static int rowspanMaxCount {get { return 1; } }
    /// <summary>
    /// Counts rowspan attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetrowspanCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "rowspan");
    }
    /// <summary>
    /// Live count used by rowspanEnumerator.
    /// </summary>
    internal int rowspanCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "rowspan");
      }
    }
    /// <summary>
    /// Presence test for rowspan.
    /// </summary>
    internal bool Hasrowspan() 
    { 
      return HasDomChild(NodeType.Attribute, "", "rowspan");
    }
    /// <summary>
    /// Detached SchemaString; rowspan is handled as text in this class.
    /// </summary>
    internal SchemaString Newrowspan()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetrowspanAt(int index) 
    { 
      // Wraps the rowspan text as SchemaString without converting it to a number.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "rowspan", index)));
    }
    /// <summary>
    /// First rowspan attribute node.
    /// </summary>
    internal System.Xml.XmlNode GetStartingrowspanCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "rowspan");
    }
    /// <summary>
    /// Next rowspan attribute after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedrowspanCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "rowspan", curNode);
    }
    internal SchemaString GetrowspanValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal SchemaString Getrowspan() 
    { 
      return GetrowspanAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal SchemaString rowspan
    { 
      get 
      { 
        return GetrowspanAt(0);
      }
    }
    /// <summary>
    /// Removes rowspan at index.
    /// </summary>
    internal void RemoverowspanAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "rowspan", index);
    }
    /// <summary>
    /// Removes the first rowspan attribute.
    /// </summary>
    internal void Removerowspan()
    {
      RemoverowspanAt(0);
    }
    internal void Addrowspan(SchemaString newValue)
    {
      // Append skipped for IsNull values.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "rowspan", newValue.ToString());
    }
    internal void InsertrowspanAt(SchemaString newValue,int index)
    {
      // Insert skipped for IsNull values.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "rowspan", index, newValue.ToString());
    }
    internal void ReplacerowspanAt(SchemaString newValue,int index)
    {
      // Replace without an IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "rowspan", index, newValue.ToString());
    }


//
// Element colspan
// 
    internal static int GetcolspanMinCount() { return 0; }
    /// <summary>
    /// colspan is optional, with 0 as its minimum.
    /// </summary>
    internal static int colspanMinCount {get { return 0; } }
    internal static int GetcolspanMaxCount() { return 1; }
    /// <summary>
    /// Maximum one colspan attribute.
    /// </summary>
    internal static int colspanMaxCount {get { return 1; } }
    /// <summary>
    /// Counts colspan attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetcolspanCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "colspan");
    }
    /// <summary>
    /// Live count used by colspanEnumerator.
    /// </summary>
    internal int colspanCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "colspan");
      }
    }
    /// <summary>
    /// Presence test for colspan.
    /// </summary>
    internal bool Hascolspan() 
    { 
      return HasDomChild(NodeType.Attribute, "", "colspan");
    }
    /// <summary>
    /// Detached SchemaString for colspan.
    /// </summary>
    internal SchemaString Newcolspan()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetcolspanAt(int index) 
    { 
      // Wraps the colspan text as SchemaString; no numeric conversion here.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "colspan", index)));
    }
    /// <summary>
    /// First colspan attribute node.
    /// </summary>
    internal System.Xml.XmlNode GetStartingcolspanCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "colspan");
    }
    /// <summary>
    /// Next colspan attribute after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedcolspanCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "colspan", curNode);
    }
    internal SchemaString GetcolspanValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException "Out of range".
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal SchemaString Getcolspan() 
    { 
      return GetcolspanAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal SchemaString colspan
    { 
      get 
      { 
        return GetcolspanAt(0);
      }
    }
    /// <summary>
    /// Removes colspan at index.
    /// </summary>
    internal void RemovecolspanAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "colspan", index);
    }
    /// <summary>
    /// Removes the first colspan attribute.
    /// </summary>
    internal void Removecolspan()
    {
      RemovecolspanAt(0);
    }
    internal void Addcolspan(SchemaString newValue)
    {
      // Append only when not IsNull.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "colspan", newValue.ToString());
    }
    internal void InsertcolspanAt(SchemaString newValue,int index)
    {
      // Insert only when not IsNull.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "colspan", index, newValue.ToString());
    }
    internal void ReplacecolspanAt(SchemaString newValue,int index)
    {
      // Replace with no IsNull guard.
      ReplaceDomChildAt(NodeType.Attribute, "", "colspan", index, newValue.ToString());
    }


//
// Element align
// 
    internal static int GetalignMinCount() { return 0; }
    /// <summary>
    /// align is optional, with 0 as its minimum.
    /// </summary>
    internal static int alignMinCount {get { return 0; } }
    internal static int GetalignMaxCount() { return 1; }
    /// <summary>
    /// Maximum one align attribute.
    /// </summary>
    internal static int alignMaxCount {get { return 1; } }
    /// <summary>
    /// Counts align attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetalignCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "align");
    }
    /// <summary>
    /// Live count used by alignEnumerator.
    /// </summary>
    internal int alignCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "align");
      }
    }
    /// <summary>
    /// Presence test for align.
    /// </summary>
    internal bool Hasalign() 
    { 
      return HasDomChild(NodeType.Attribute, "", "align");
    }
    /// <summary>
    /// Returns a new, unattached alignType.
    /// </summary>
    internal alignType Newalign()
    {
      return new alignType();
    }
    // Element accessor, insert, remove, and replace methods
    internal alignType GetalignAt(int index) 
    { 
      // Builds an alignType from the raw attribute text.
      return new alignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "align", index)));
    }
    /// <summary>
    /// Cursor start over align attributes.
    /// </summary>
    internal System.Xml.XmlNode GetStartingalignCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "align");
    }
    /// <summary>
    /// Advances the align cursor.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedalignCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "align", curNode);
    }
    internal alignType GetalignValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws before an alignType is built.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      // Builds the alignType straight from the cursor node's text.
      return new alignType(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut returning alignType.
    /// </summary>
    internal alignType Getalign() 
    { 
      return GetalignAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal alignType align
    { 
      get 
      { 
        return GetalignAt(0);
      }
    }
    /// <summary>
    /// Removes align at index.
    /// </summary>
    internal void RemovealignAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "align", index);
    }
    /// <summary>
    /// Removes the first align attribute.
    /// </summary>
    internal void Removealign()
    {
      RemovealignAt(0);
    }
    internal void Addalign(alignType newValue)
    {
      // Guarded by alignType.IsNull; stores the ToString() form.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "align", newValue.ToString());
    }
    internal void InsertalignAt(alignType newValue,int index)
    {
      // Inserts the text form of a non-null alignType.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
    }
    internal void ReplacealignAt(alignType newValue,int index)
    {
      // Replaces with the text form, with no IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
    }


//
// Element char
// 
    internal static int Getchar2MinCount() { return 0; }
    /// <summary>
    /// The "char" attribute is optional, with 0 as its minimum.
    /// </summary>
    internal static int char2MinCount {get { return 0; } }
    internal static int Getchar2MaxCount() { return 1; }
    /// <summary>
    /// Maximum one "char" attribute.
    /// </summary>
    internal static int char2MaxCount {get { return 1; } }
    /// <summary>
    /// Counts attributes named "char" with no namespace; 0 or 1.
    /// </summary>
    internal int Getchar2Count() 
    { 
      return DomChildCount(NodeType.Attribute, "", "char");
    }
    /// <summary>
    /// Live count of "char", the bound for char2Enumerator.
    /// </summary>
    internal int char2Count 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "char");
      }
    }
    /// <summary>
    /// Presence test for the "char" attribute.
    /// </summary>
    internal bool Haschar2() 
    { 
      return HasDomChild(NodeType.Attribute, "", "char");
    }
    /// <summary>
    /// Detached SchemaString for the "char" attribute.
    /// </summary>
    internal SchemaString Newchar2()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString Getchar2At(int index) 
    { 
      // Reads the index-th "char" attribute into a new SchemaString.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "char", index)));
    }
    /// <summary>
    /// First "char" attribute node.
    /// </summary>
    internal System.Xml.XmlNode GetStartingchar2Cursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "char");
    }
    /// <summary>
    /// Next "char" attribute after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedchar2Cursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "char", curNode);
    }
    internal SchemaString Getchar2ValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException "Out of range".
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut for "char".
    /// </summary>
    internal SchemaString Getchar2() 
    { 
      return Getchar2At(0);
    }
    /// <summary>
    /// Read-only property over index 0 of "char".
    /// </summary>
    internal SchemaString char2
    { 
      get 
      { 
        return Getchar2At(0);
      }
    }
    /// <summary>
    /// Removes the "char" attribute at index.
    /// </summary>
    internal void Removechar2At(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "char", index);
    }
    /// <summary>
    /// Removes the first "char" attribute.
    /// </summary>
    internal void Removechar2()
    {
      Removechar2At(0);
    }
    internal void Addchar2(SchemaString newValue)
    {
      // Appends "char" only when newValue is not IsNull.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "char", newValue.ToString());
    }
    internal void Insertchar2At(SchemaString newValue,int index)
    {
      // Inserts "char" only when newValue is not IsNull.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
    }
    internal void Replacechar2At(SchemaString newValue,int index)
    {
      // Replaces "char" with no IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
    }


//
// Element charoff
// 
    internal static int GetcharoffMinCount() { return 0; }
    /// <summary>
    /// charoff is optional, with 0 as its minimum.
    /// </summary>
    internal static int charoffMinCount {get { return 0; } }
    internal static int GetcharoffMaxCount() { return 1; }
    /// <summary>
    /// Maximum one charoff attribute.
    /// </summary>
    internal static int charoffMaxCount {get { return 1; } }
    /// <summary>
    /// Counts charoff attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetcharoffCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "charoff");
    }
    /// <summary>
    /// Live count used by charoffEnumerator.
    /// </summary>
    internal int charoffCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "charoff");
      }
    }
    /// <summary>
    /// Presence test for charoff.
    /// </summary>
    internal bool Hascharoff() 
    { 
      return HasDomChild(NodeType.Attribute, "", "charoff");
    }
    /// <summary>
    /// Detached SchemaString for charoff.
    /// </summary>
    internal SchemaString Newcharoff()
    {
      return new SchemaString();
    }
    // Element accessor, insert, remove, and replace methods
    internal SchemaString GetcharoffAt(int index) 
    { 
      // Wraps the charoff text as SchemaString.
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "charoff", index)));
    }
    /// <summary>
    /// First charoff attribute node.
    /// </summary>
    internal System.Xml.XmlNode GetStartingcharoffCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "charoff");
    }
    /// <summary>
    /// Next charoff attribute after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedcharoffCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "charoff", curNode);
    }
    internal SchemaString GetcharoffValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal SchemaString Getcharoff() 
    { 
      return GetcharoffAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal SchemaString charoff
    { 
      get 
      { 
        return GetcharoffAt(0);
      }
    }
    /// <summary>
    /// Removes charoff at index.
    /// </summary>
    internal void RemovecharoffAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "charoff", index);
    }
    /// <summary>
    /// Removes the first charoff attribute.
    /// </summary>
    internal void Removecharoff()
    {
      RemovecharoffAt(0);
    }
    internal void Addcharoff(SchemaString newValue)
    {
      // Append skipped for IsNull values.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "charoff", newValue.ToString());
    }
    internal void InsertcharoffAt(SchemaString newValue,int index)
    {
      // Insert skipped for IsNull values.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
    }
    internal void ReplacecharoffAt(SchemaString newValue,int index)
    {
      // Replace without the IsNull guard.
      ReplaceDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
    }


//
// Element valign
// 
    internal static int GetvalignMinCount() { return 0; }
    /// <summary>
    /// valign is optional, with 0 as its minimum.
    /// </summary>
    internal static int valignMinCount {get { return 0; } }
    internal static int GetvalignMaxCount() { return 1; }
    /// <summary>
    /// Maximum one valign attribute.
    /// </summary>
    internal static int valignMaxCount {get { return 1; } }
    /// <summary>
    /// Counts valign attributes with no namespace; 0 or 1.
    /// </summary>
    internal int GetvalignCount() 
    { 
      return DomChildCount(NodeType.Attribute, "", "valign");
    }
    /// <summary>
    /// Live count used by valignEnumerator.
    /// </summary>
    internal int valignCount 
    { 
      get
      {
        return DomChildCount(NodeType.Attribute, "", "valign");
      }
    }
    /// <summary>
    /// Presence test for valign.
    /// </summary>
    internal bool Hasvalign() 
    { 
      return HasDomChild(NodeType.Attribute, "", "valign");
    }
    /// <summary>
    /// Returns a new, unattached valignType.
    /// </summary>
    internal valignType Newvalign()
    {
      return new valignType();
    }
    // Element accessor, insert, remove, and replace methods
    internal valignType GetvalignAt(int index) 
    { 
      // Builds a valignType from the raw attribute text.
      return new valignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "valign", index)));
    }
    /// <summary>
    /// Cursor start over valign attributes.
    /// </summary>
    internal System.Xml.XmlNode GetStartingvalignCursor() 
    {
      return GetDomFirstChild(NodeType.Attribute, "", "valign");
    }
    /// <summary>
    /// Advances the valign cursor.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedvalignCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Attribute, "", "valign", curNode);
    }
    internal valignType GetvalignValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException before any valignType is built.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      // Builds the valignType directly from the cursor node.
      return new valignType(curNode.Value);
    }
    /// <summary>
    /// Index 0 shortcut returning valignType.
    /// </summary>
    internal valignType Getvalign() 
    { 
      return GetvalignAt(0);
    }
    /// <summary>
    /// Read-only property over index 0.
    /// </summary>
    internal valignType valign
    { 
      get 
      { 
        return GetvalignAt(0);
      }
    }
    /// <summary>
    /// Removes valign at index.
    /// </summary>
    internal void RemovevalignAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "valign", index);
    }
    /// <summary>
    /// Removes the first valign attribute.
    /// </summary>
    internal void Removevalign()
    {
      RemovevalignAt(0);
    }
    internal void Addvalign(valignType newValue)
    {
      // Guarded by valignType.IsNull; stores the ToString() form.
      if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "valign", newValue.ToString());
    }
    internal void InsertvalignAt(valignType newValue,int index)
    {
      // Inserts the text form of a non-null valignType.
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
    }
    internal void ReplacevalignAt(valignType newValue,int index)
    {
      // Replaces with the text form, with no IsNull check.
      ReplaceDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
    }


//
// Element content
// 
    internal static int GetcontentMinCount() { return 1; }
    /// <summary>
    /// Minimum and maximum are both 1 for content, but neither is enforced: the count below reports
    /// whatever number of content children exist, from 0 upward.
    /// </summary>
    internal static int contentMinCount {get { return 1; } }
    internal static int GetcontentMaxCount() { return 1; }
    internal static int contentMaxCount {get { return 1; } }
    /// <summary>
    /// Counts child elements named content in the urn:hl7-org:v3 namespace; unlike an attribute,
    /// this can exceed 1.
    /// </summary>
    internal int GetcontentCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content");
    }
    /// <summary>
    /// Live count, the bound for contentEnumerator.
    /// </summary>
    internal int contentCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content");
      }
    }
    /// <summary>
    /// True when at least one content child exists.
    /// </summary>
    internal bool Hascontent() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "content");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_Content Newcontent()
    {
      // Creates a content element in the urn:hl7-org:v3 namespace through the owner document;
      // XmlDocument.CreateElement does not insert the node, so it stays outside the tree until
      // passed to Addcontent, InsertcontentAt or ReplacecontentAt.
      return new StrucDoc_Content(domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3"));
    }
    internal StrucDoc_Content GetcontentAt(int index) 
    { 
      // Returns a new wrapper over the index-th content child; wrappers are views, so two calls
      // for the same index work on the same node.
      return new StrucDoc_Content(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index));
    }
    /// <summary>
    /// First content child element, or null when there is none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingcontentCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content");
    }
    /// <summary>
    /// Next content sibling after curNode, matched by namespace and name.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedcontentCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", curNode);
    }
    internal StrucDoc_Content GetcontentValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException "Out of range".
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      // Wraps the cursor node directly, without looking it up again by index.
      return new StrucDoc_Content(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_Content Getcontent() 
    { 
      return GetcontentAt(0);
    }
    /// <summary>
    /// Read-only property over the first content child; edits go through the returned wrapper or
    /// the Replace method.
    /// </summary>
    internal StrucDoc_Content content
    { 
      get 
      { 
        return GetcontentAt(0);
      }
    }
    /// <summary>
    /// Removes the index-th content child element.
    /// </summary>
    internal void RemovecontentAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index);
    }
    /// <summary>
    /// Removes the first content child.
    /// </summary>
    internal void Removecontent()
    {
      RemovecontentAt(0);
    }
    internal void Addcontent(StrucDoc_Content newValue)
    {
      // Hands the wrapper to AppendDomElement with no IsNull check, unlike the attribute adders; a
      // new element normally comes from Newcontent.
      AppendDomElement("urn:hl7-org:v3", "content", newValue);
    }
    internal void InsertcontentAt(StrucDoc_Content newValue,int index)
    {
      // Inserts the wrapped element at index among content children.
      InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue);
    }
    internal void ReplacecontentAt(StrucDoc_Content newValue,int index)
    {
      // Replaces the index-th content child with the given wrapper's element.
      ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue);
    }


//
// Element linkHtml
// 
    internal static int GetlinkHtmlMinCount() { return 1; }
    /// <summary>
    /// Minimum and maximum of 1 for linkHtml, not checked by the methods below.
    /// </summary>
    internal static int linkHtmlMinCount {get { return 1; } }
    internal static int GetlinkHtmlMaxCount() { return 1; }
    internal static int linkHtmlMaxCount {get { return 1; } }
    /// <summary>
    /// Counts linkHtml children in the urn:hl7-org:v3 namespace; can be 0 or more than 1.
    /// </summary>
    internal int GetlinkHtmlCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
    }
    /// <summary>
    /// Live count used by linkHtmlEnumerator.
    /// </summary>
    internal int linkHtmlCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
      }
    }
    /// <summary>
    /// True when at least one linkHtml child exists.
    /// </summary>
    internal bool HaslinkHtml() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_LinkHtml NewlinkHtml()
    {
      // Creates an unattached linkHtml element in the owner document.
      return new StrucDoc_LinkHtml(domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3"));
    }
    internal StrucDoc_LinkHtml GetlinkHtmlAt(int index) 
    { 
      // New wrapper over the index-th linkHtml child.
      return new StrucDoc_LinkHtml(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index));
    }
    /// <summary>
    /// First linkHtml child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartinglinkHtmlCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
    }
    /// <summary>
    /// Next linkHtml sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedlinkHtmlCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode);
    }
    internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_LinkHtml(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_LinkHtml GetlinkHtml() 
    { 
      return GetlinkHtmlAt(0);
    }
    /// <summary>
    /// Read-only property over the first linkHtml child.
    /// </summary>
    internal StrucDoc_LinkHtml linkHtml
    { 
      get 
      { 
        return GetlinkHtmlAt(0);
      }
    }
    /// <summary>
    /// Removes the linkHtml child at index.
    /// </summary>
    internal void RemovelinkHtmlAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index);
    }
    /// <summary>
    /// Removes the first linkHtml child.
    /// </summary>
    internal void RemovelinkHtml()
    {
      RemovelinkHtmlAt(0);
    }
    internal void AddlinkHtml(StrucDoc_LinkHtml newValue)
    {
      // Appends the wrapper's element, with no null check.
      AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue);
    }
    internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue,int index)
    {
      // Inserts at the given position among linkHtml children.
      InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
    }
    internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue,int index)
    {
      // Replaces the index-th linkHtml child.
      ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
    }


//
// Element sub
// 
    internal static int GetsubMinCount() { return 1; }
    /// <summary>
    /// sub has minimum and maximum 1 as constants only.
    /// </summary>
    internal static int subMinCount {get { return 1; } }
    internal static int GetsubMaxCount() { return 1; }
    internal static int subMaxCount {get { return 1; } }
    /// <summary>
    /// Counts sub children in the urn:hl7-org:v3 namespace.
    /// </summary>
    internal int GetsubCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub");
    }
    /// <summary>
    /// Live count used by subEnumerator.
    /// </summary>
    internal int subCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub");
      }
    }
    /// <summary>
    /// Presence test for sub children.
    /// </summary>
    internal bool Hassub() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sub");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_Sub Newsub()
    {
      // Creates an unattached sub element.
      return new StrucDoc_Sub(domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3"));
    }
    internal StrucDoc_Sub GetsubAt(int index) 
    { 
      // New StrucDoc_Sub wrapper over the index-th sub child.
      return new StrucDoc_Sub(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index));
    }
    /// <summary>
    /// First sub child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingsubCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub");
    }
    /// <summary>
    /// Next sub sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedsubCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", curNode);
    }
    internal StrucDoc_Sub GetsubValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_Sub(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_Sub Getsub() 
    { 
      return GetsubAt(0);
    }
    /// <summary>
    /// Read-only property over the first sub child.
    /// </summary>
    internal StrucDoc_Sub sub
    { 
      get 
      { 
        return GetsubAt(0);
      }
    }
    /// <summary>
    /// Removes the sub child at index.
    /// </summary>
    internal void RemovesubAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index);
    }
    /// <summary>
    /// Removes the first sub child.
    /// </summary>
    internal void Removesub()
    {
      RemovesubAt(0);
    }
    internal void Addsub(StrucDoc_Sub newValue)
    {
      // Appends the wrapped sub element.
      AppendDomElement("urn:hl7-org:v3", "sub", newValue);
    }
    internal void InsertsubAt(StrucDoc_Sub newValue,int index)
    {
      // Inserts a sub element at index.
      InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
    }
    internal void ReplacesubAt(StrucDoc_Sub newValue,int index)
    {
      // Replaces the index-th sub child.
      ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
    }


//
// Element sup
// 
    internal static int GetsupMinCount() { return 1; }
    /// <summary>
    /// sup has minimum and maximum 1 as constants only.
    /// </summary>
    internal static int supMinCount {get { return 1; } }
    internal static int GetsupMaxCount() { return 1; }
    internal static int supMaxCount {get { return 1; } }
    /// <summary>
    /// Counts sup children in the urn:hl7-org:v3 namespace.
    /// </summary>
    internal int GetsupCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup");
    }
    /// <summary>
    /// Live count used by supEnumerator.
    /// </summary>
    internal int supCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup");
      }
    }
    /// <summary>
    /// Presence test for sup children.
    /// </summary>
    internal bool Hassup() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sup");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_Sup Newsup()
    {
      // Creates an unattached sup element.
      return new StrucDoc_Sup(domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3"));
    }
    internal StrucDoc_Sup GetsupAt(int index) 
    { 
      // New StrucDoc_Sup over the index-th sup child.
      return new StrucDoc_Sup(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index));
    }
    /// <summary>
    /// First sup child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingsupCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup");
    }
    /// <summary>
    /// Next sup sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedsupCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", curNode);
    }
    internal StrucDoc_Sup GetsupValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_Sup(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_Sup Getsup() 
    { 
      return GetsupAt(0);
    }
    /// <summary>
    /// Read-only property over the first sup child.
    /// </summary>
    internal StrucDoc_Sup sup
    { 
      get 
      { 
        return GetsupAt(0);
      }
    }
    /// <summary>
    /// Removes the sup child at index.
    /// </summary>
    internal void RemovesupAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index);
    }
    /// <summary>
    /// Removes the first sup child.
    /// </summary>
    internal void Removesup()
    {
      RemovesupAt(0);
    }
    internal void Addsup(StrucDoc_Sup newValue)
    {
      // Appends the wrapped sup element.
      AppendDomElement("urn:hl7-org:v3", "sup", newValue);
    }
    internal void InsertsupAt(StrucDoc_Sup newValue,int index)
    {
      // Inserts a sup element at index.
      InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
    }
    internal void ReplacesupAt(StrucDoc_Sup newValue,int index)
    {
      // Replaces the index-th sup child.
      ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
    }


//
// Element br
// 
    internal static int GetbrMinCount() { return 1; }
    /// <summary>
    /// br has minimum and maximum 1 as constants only.
    /// </summary>
    internal static int brMinCount {get { return 1; } }
    internal static int GetbrMaxCount() { return 1; }
    internal static int brMaxCount {get { return 1; } }
    /// <summary>
    /// Counts br children in the urn:hl7-org:v3 namespace.
    /// </summary>
    internal int GetbrCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br");
    }
    /// <summary>
    /// Live count used by brEnumerator.
    /// </summary>
    internal int brCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br");
      }
    }
    /// <summary>
    /// Presence test for br children.
    /// </summary>
    internal bool Hasbr() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "br");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_Br Newbr()
    {
      // Creates an unattached br element.
      return new StrucDoc_Br(domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3"));
    }
    internal StrucDoc_Br GetbrAt(int index) 
    { 
      // New StrucDoc_Br over the index-th br child.
      return new StrucDoc_Br(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index));
    }
    /// <summary>
    /// First br child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingbrCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br");
    }
    /// <summary>
    /// Next br sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedbrCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", curNode);
    }
    internal StrucDoc_Br GetbrValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_Br(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_Br Getbr() 
    { 
      return GetbrAt(0);
    }
    /// <summary>
    /// Read-only property over the first br child.
    /// </summary>
    internal StrucDoc_Br br
    { 
      get 
      { 
        return GetbrAt(0);
      }
    }
    /// <summary>
    /// Removes the br child at index.
    /// </summary>
    internal void RemovebrAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index);
    }
    /// <summary>
    /// Removes the first br child.
    /// </summary>
    internal void Removebr()
    {
      RemovebrAt(0);
    }
    internal void Addbr(StrucDoc_Br newValue)
    {
      // Appends the wrapped br element.
      AppendDomElement("urn:hl7-org:v3", "br", newValue);
    }
    internal void InsertbrAt(StrucDoc_Br newValue,int index)
    {
      // Inserts a br element at index.
      InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue);
    }
    internal void ReplacebrAt(StrucDoc_Br newValue,int index)
    {
      // Replaces the index-th br child.
      ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue);
    }


//
// Element footnote
// 
    internal static int GetfootnoteMinCount() { return 1; }
    /// <summary>
    /// footnote has minimum and maximum 1 as constants only.
    /// </summary>
    internal static int footnoteMinCount {get { return 1; } }
    internal static int GetfootnoteMaxCount() { return 1; }
    internal static int footnoteMaxCount {get { return 1; } }
    /// <summary>
    /// Counts footnote children in the urn:hl7-org:v3 namespace.
    /// </summary>
    internal int GetfootnoteCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote");
    }
    /// <summary>
    /// Live count used by footnoteEnumerator.
    /// </summary>
    internal int footnoteCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote");
      }
    }
    /// <summary>
    /// Presence test for footnote children.
    /// </summary>
    internal bool Hasfootnote() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnote");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_Footnote Newfootnote()
    {
      // Creates an unattached footnote element.
      return new StrucDoc_Footnote(domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3"));
    }
    internal StrucDoc_Footnote GetfootnoteAt(int index) 
    { 
      // New StrucDoc_Footnote over the index-th footnote child.
      return new StrucDoc_Footnote(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index));
    }
    /// <summary>
    /// First footnote child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingfootnoteCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote");
    }
    /// <summary>
    /// Next footnote sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedfootnoteCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", curNode);
    }
    internal StrucDoc_Footnote GetfootnoteValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_Footnote(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_Footnote Getfootnote() 
    { 
      return GetfootnoteAt(0);
    }
    /// <summary>
    /// Read-only property over the first footnote child.
    /// </summary>
    internal StrucDoc_Footnote footnote
    { 
      get 
      { 
        return GetfootnoteAt(0);
      }
    }
    /// <summary>
    /// Removes the footnote child at index.
    /// </summary>
    internal void RemovefootnoteAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index);
    }
    /// <summary>
    /// Removes the first footnote child.
    /// </summary>
    internal void Removefootnote()
    {
      RemovefootnoteAt(0);
    }
    internal void Addfootnote(StrucDoc_Footnote newValue)
    {
      // Appends the wrapped footnote element.
      AppendDomElement("urn:hl7-org:v3", "footnote", newValue);
    }
    internal void InsertfootnoteAt(StrucDoc_Footnote newValue,int index)
    {
      // Inserts a footnote element at index.
      InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
    }
    internal void ReplacefootnoteAt(StrucDoc_Footnote newValue,int index)
    {
      // Replaces the index-th footnote child.
      ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
    }


//
// Element footnoteRef
// 
    internal static int GetfootnoteRefMinCount() { return 1; }
    /// <summary>
    /// footnoteRef has minimum and maximum 1 as constants only.
    /// </summary>
    internal static int footnoteRefMinCount {get { return 1; } }
    internal static int GetfootnoteRefMaxCount() { return 1; }
    internal static int footnoteRefMaxCount {get { return 1; } }
    /// <summary>
    /// Counts footnoteRef children in the urn:hl7-org:v3 namespace; kept apart from footnote
    /// because the names differ.
    /// </summary>
    internal int GetfootnoteRefCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
    }
    /// <summary>
    /// Live count used by footnoteRefEnumerator.
    /// </summary>
    internal int footnoteRefCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
      }
    }
    /// <summary>
    /// Presence test for footnoteRef children.
    /// </summary>
    internal bool HasfootnoteRef() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_FootnoteRef NewfootnoteRef()
    {
      // Creates an unattached footnoteRef element.
      return new StrucDoc_FootnoteRef(domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3"));
    }
    internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index) 
    { 
      // New StrucDoc_FootnoteRef over the index-th child.
      return new StrucDoc_FootnoteRef(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index));
    }
    /// <summary>
    /// First footnoteRef child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingfootnoteRefCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
    }
    /// <summary>
    /// Next footnoteRef sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedfootnoteRefCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode);
    }
    internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_FootnoteRef(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_FootnoteRef GetfootnoteRef() 
    { 
      return GetfootnoteRefAt(0);
    }
    /// <summary>
    /// Read-only property over the first footnoteRef child.
    /// </summary>
    internal StrucDoc_FootnoteRef footnoteRef
    { 
      get 
      { 
        return GetfootnoteRefAt(0);
      }
    }
    /// <summary>
    /// Removes the footnoteRef child at index.
    /// </summary>
    internal void RemovefootnoteRefAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index);
    }
    /// <summary>
    /// Removes the first footnoteRef child.
    /// </summary>
    internal void RemovefootnoteRef()
    {
      RemovefootnoteRefAt(0);
    }
    internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue)
    {
      // Appends the wrapped footnoteRef element.
      AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue);
    }
    internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue,int index)
    {
      // Inserts a footnoteRef element at index.
      InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
    }
    internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue,int index)
    {
      // Replaces the index-th footnoteRef child.
      ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
    }


//
// Element renderMultiMedia
// 
    internal static int GetrenderMultiMediaMinCount() { return 1; }
    /// <summary>
    /// renderMultiMedia has minimum and maximum 1 as constants only.
    /// </summary>
    internal static int renderMultiMediaMinCount {get { return 1; } }
    internal static int GetrenderMultiMediaMaxCount() { return 1; }
    internal static int renderMultiMediaMaxCount {get { return 1; } }
    /// <summary>
    /// Counts renderMultiMedia children in the urn:hl7-org:v3 namespace.
    /// </summary>
    internal int GetrenderMultiMediaCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
    }
    /// <summary>
    /// Live count used by renderMultiMediaEnumerator.
    /// </summary>
    internal int renderMultiMediaCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
      }
    }
    /// <summary>
    /// Presence test for renderMultiMedia children.
    /// </summary>
    internal bool HasrenderMultiMedia() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_RenderMultiMedia NewrenderMultiMedia()
    {
      // Creates an unattached renderMultiMedia element.
      return new StrucDoc_RenderMultiMedia(domNode.OwnerDocument.CreateElement("renderMultiMedia", "urn:hl7-org:v3"));
    }
    internal StrucDoc_RenderMultiMedia GetrenderMultiMediaAt(int index) 
    { 
      // New StrucDoc_RenderMultiMedia over the index-th child.
      return new StrucDoc_RenderMultiMedia(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index));
    }
    /// <summary>
    /// First renderMultiMedia child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingrenderMultiMediaCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
    }
    /// <summary>
    /// Next renderMultiMedia sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedrenderMultiMediaCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curNode);
    }
    internal StrucDoc_RenderMultiMedia GetrenderMultiMediaValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_RenderMultiMedia(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_RenderMultiMedia GetrenderMultiMedia() 
    { 
      return GetrenderMultiMediaAt(0);
    }
    /// <summary>
    /// Read-only property over the first renderMultiMedia child.
    /// </summary>
    internal StrucDoc_RenderMultiMedia renderMultiMedia
    { 
      get 
      { 
        return GetrenderMultiMediaAt(0);
      }
    }
    /// <summary>
    /// Removes the renderMultiMedia child at index.
    /// </summary>
    internal void RemoverenderMultiMediaAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index);
    }
    /// <summary>
    /// Removes the first renderMultiMedia child.
    /// </summary>
    internal void RemoverenderMultiMedia()
    {
      RemoverenderMultiMediaAt(0);
    }
    internal void AddrenderMultiMedia(StrucDoc_RenderMultiMedia newValue)
    {
      // Appends the wrapped renderMultiMedia element.
      AppendDomElement("urn:hl7-org:v3", "renderMultiMedia", newValue);
    }
    internal void InsertrenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue,int index)
    {
      // Inserts a renderMultiMedia element at index.
      InsertDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue);
    }
    internal void ReplacerenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue,int index)
    {
      // Replaces the index-th renderMultiMedia child.
      ReplaceDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue);
    }


//
// Element paragraph
// 
    internal static int GetparagraphMinCount() { return 1; }
    /// <summary>
    /// paragraph has minimum and maximum 1 as constants only; a cell holding three paragraph
    /// children still reports paragraphCount 3.
    /// </summary>
    internal static int paragraphMinCount {get { return 1; } }
    internal static int GetparagraphMaxCount() { return 1; }
    internal static int paragraphMaxCount {get { return 1; } }
    /// <summary>
    /// Counts paragraph children in the urn:hl7-org:v3 namespace.
    /// </summary>
    internal int GetparagraphCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "paragraph");
    }
    /// <summary>
    /// Live count used by paragraphEnumerator.
    /// </summary>
    internal int paragraphCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "paragraph");
      }
    }
    /// <summary>
    /// Presence test for paragraph children.
    /// </summary>
    internal bool Hasparagraph() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "paragraph");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_Paragraph Newparagraph()
    {
      // Creates an unattached paragraph element.
      return new StrucDoc_Paragraph(domNode.OwnerDocument.CreateElement("paragraph", "urn:hl7-org:v3"));
    }
    internal StrucDoc_Paragraph GetparagraphAt(int index) 
    { 
      // New StrucDoc_Paragraph over the index-th paragraph child.
      return new StrucDoc_Paragraph(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "paragraph", index));
    }
    /// <summary>
    /// First paragraph child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartingparagraphCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "paragraph");
    }
    /// <summary>
    /// Next paragraph sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedparagraphCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "paragraph", curNode);
    }
    internal StrucDoc_Paragraph GetparagraphValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_Paragraph(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_Paragraph Getparagraph() 
    { 
      return GetparagraphAt(0);
    }
    /// <summary>
    /// Read-only property over the first paragraph child.
    /// </summary>
    internal StrucDoc_Paragraph paragraph
    { 
      get 
      { 
        return GetparagraphAt(0);
      }
    }
    /// <summary>
    /// Removes the paragraph child at index.
    /// </summary>
    internal void RemoveparagraphAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "paragraph", index);
    }
    /// <summary>
    /// Removes the first paragraph child.
    /// </summary>
    internal void Removeparagraph()
    {
      RemoveparagraphAt(0);
    }
    internal void Addparagraph(StrucDoc_Paragraph newValue)
    {
      // Appends the wrapped paragraph element.
      AppendDomElement("urn:hl7-org:v3", "paragraph", newValue);
    }
    internal void InsertparagraphAt(StrucDoc_Paragraph newValue,int index)
    {
      // Inserts a paragraph element at index.
      InsertDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue);
    }
    internal void ReplaceparagraphAt(StrucDoc_Paragraph newValue,int index)
    {
      // Replaces the index-th paragraph child.
      ReplaceDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue);
    }


//
// Element list
// 
    internal static int GetlistMinCount() { return 1; }
    /// <summary>
    /// list has minimum and maximum 1 as constants only.
    /// </summary>
    internal static int listMinCount {get { return 1; } }
    internal static int GetlistMaxCount() { return 1; }
    internal static int listMaxCount {get { return 1; } }
    /// <summary>
    /// Counts list children in the urn:hl7-org:v3 namespace.
    /// </summary>
    internal int GetlistCount() 
    { 
      return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "list");
    }
    /// <summary>
    /// Live count used by listEnumerator.
    /// </summary>
    internal int listCount 
    { 
      get
      {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "list");
      }
    }
    /// <summary>
    /// Presence test for list children.
    /// </summary>
    internal bool Haslist() 
    { 
      return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "list");
    }
    // Element accessor, insert, remove, and replace methods
    internal StrucDoc_List Newlist()
    {
      // Creates an unattached list element.
      return new StrucDoc_List(domNode.OwnerDocument.CreateElement("list", "urn:hl7-org:v3"));
    }
    internal StrucDoc_List GetlistAt(int index) 
    { 
      // New StrucDoc_List over the index-th list child.
      return new StrucDoc_List(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "list", index));
    }
    /// <summary>
    /// First list child, null if none.
    /// </summary>
    internal System.Xml.XmlNode GetStartinglistCursor() 
    {
      return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "list");
    }
    /// <summary>
    /// Next list sibling after curNode.
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedlistCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "list", curNode);
    }
    internal StrucDoc_List GetlistValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // Null cursor throws XmlException.
      if (curNode == null) throw new System.Xml.XmlException("Out of range");
      return new StrucDoc_List(curNode);
    }
    /// <summary>
    /// Index 0 shortcut.
    /// </summary>
    internal StrucDoc_List Getlist() 
    { 
      return GetlistAt(0);
    }
    /// <summary>
    /// Read-only property over the first list child.
    /// </summary>
    internal StrucDoc_List list
    { 
      get 
      { 
        return GetlistAt(0);
      }
    }
    /// <summary>
    /// Removes the list child at index.
    /// </summary>
    internal void RemovelistAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "list", index);
    }
    /// <summary>
    /// Removes the first list child.
    /// </summary>
    internal void Removelist()
    {
      RemovelistAt(0);
    }
    internal void Addlist(StrucDoc_List newValue)
    {
      // Appends the wrapped list element.
      AppendDomElement("urn:hl7-org:v3", "list", newValue);
    }
    internal void InsertlistAt(StrucDoc_List newValue,int index)
    {
      // Inserts a list element at index.
      InsertDomElementAt("urn:hl7-org:v3", "list", index, newValue);
    }
    internal void ReplacelistAt(StrucDoc_List newValue,int index)
    {
      // Replaces the index-th list child.
      ReplaceDomElementAt("urn:hl7-org:v3", "list", index, newValue);
    }

    // Extended methods
    internal void AddTextNode(SchemaString newValue)
    {
      // Appends a text child after any existing children, with empty namespace and name, so mixed
      // text lands after the elements already present.
      AppendDomChild(NodeType.Text, "", "", newValue.ToString());
    }
    internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
    {
      // Appends a processing instruction, with name.ToString() as its target and
      // newValue.ToString() as its data.
      AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
    }
    internal void AddCDataNode(SchemaString newValue)
    {
      // Appends a CDATA section holding newValue's text as the last child.
      AppendDomChild(NodeType.CData, "", "", newValue.ToString());
    }
    internal void AddComment(SchemaString newValue)
    {
      // Appends an XML comment child holding newValue's text.
      AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
    }

    /// <summary>
    /// Gives all 23 collection fields, thirteen for attributes and ten for child elements, a back
    /// reference to this instance; every constructor calls it, and any new collection field must be
    /// added here or its enumerators will fail on a null parent.
    /// </summary>
    private void SetCollectionParents()
    {
      MyIDs.Parent = this;
      Mylanguages.Parent = this;
      MystyleCodes.Parent = this;
      Myabbrs.Parent = this;
      Myaxiss.Parent = this;
      Myheaderss.Parent = this;
      Myscopes.Parent = this;
      Myrowspans.Parent = this;
      Mycolspans.Parent = this;
      Myaligns.Parent = this;
      Mychar2s.Parent = this;
      Mycharoffs.Parent = this;
      Myvaligns.Parent = this;
      Mycontents.Parent = this;
      MylinkHtmls.Parent = this;
      Mysubs.Parent = this;
      Mysups.Parent = this;
      Mybrs.Parent = this;
      Myfootnotes.Parent = this;
      MyfootnoteRefs.Parent = this;
      MyrenderMultiMedias.Parent = this;
      Myparagraphs.Parent = this;
      Mylists.Parent = this;
    }
  }
}
