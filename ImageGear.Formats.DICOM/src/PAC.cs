/*
 * Renders one item of a DICOM waveform sequence as a vector page. The caller first hands over a
 * parsed dataset page through LNB. ReadPage then calls BuildWaveformPage, which reads the channel
 * count, sample count, sampling frequency, interleaved samples and per-channel definitions from
 * that page's metadata tree. Each channel becomes a scaled black polyline in its own horizontal
 * band, labelled with a min and max taken from a fixed table of channel codes or, if no code
 * matches, from the samples themselves; a zero line may be added, and a seconds axis is drawn
 * below all bands. Afterwards the dataset's metadata tree is re-parented onto the new page, and
 * load options are read from five control parameters registered in the constructor.
 */
using System;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.DICOM;
using ImageGear.Vector;

namespace A
{
	#region CLASS: Waveform file parser

	/// <summary>
	/// Holds the dataset page between LNB and ReadPage, so one instance serves one dataset at a
	/// time; the waveform is built from that page's metadata tree.
	/// </summary>
	internal class PAC : ImageFormatBase
	{
		protected const int	MM = 128;
		protected const int NM = 4;

		/// <summary>
		/// Set by LNB and dereferenced by both ReadPage and BuildWaveformPage, so LNB must run
		/// before ReadPage or a NullReferenceException follows.
		/// </summary>
		private ImGearPage	 datasetPage	= null; //Dataset Root
		/// <summary>
		/// Holds the page most recently built by ReadPage.
		/// </summary>
		private ImGearPage	 vectorPage	= null; //Vector page
        
		//
		//	.contr.
		//
		internal PAC()
		{ 
			// Registers the five control parameters whose names GetOptions later looks up.
			_InitializeLists(); //Init parameters.
			return;
		}
		//CONTROL DATA
		public void LNB(ImGearPage page)
        {
			//Dataset info
			this.datasetPage	= page;

			return;
		}
		//CONTROL PARAMETERS  MANIPULATOR
		private void _InitializeLists()
		{
			// The defaults fix each parameter's type: int 512, string, bool false, int 0, string.
			// GetOptions unboxes each value to exactly that type, so changing a default's type
			// here makes the matching cast there throw InvalidCastException.
			internalFormatParameters.Add(new ImGearControlParameter(StringResources.Get(44064), 512));
			internalFormatParameters.Add(new ImGearControlParameter(StringResources.Get(44075), ""));
			internalFormatParameters.Add(new ImGearControlParameter(StringResources.Get(44092), false));
			internalFormatParameters.Add(new ImGearControlParameter(StringResources.Get(44113), 0));
			internalFormatParameters.Add(new ImGearControlParameter(StringResources.Get(44132), ""));
			return;
		}
		//Init Load Options
		public override FormatOptions GetOptions()
		{
			// Each option field is filled by looking up its parameter by resource name, not by
			// list position, so the order in _InitializeLists does not matter, but every name read
			// here must have been registered there.
			MAC options = new MAC();

			options.OC	= (int)internalFormatParameters.GetByName(StringResources.Get(44064)).Value;
			options.PC	= (bool)internalFormatParameters.GetByName(StringResources.Get(44092)).Value;
			options.RC	= (string)internalFormatParameters.GetByName(StringResources.Get(44075)).Value;
			options.QC	= (int)internalFormatParameters.GetByName(StringResources.Get(44113)).Value;
			options.SC	= (string)internalFormatParameters.GetByName(StringResources.Get(44132)).Value;

			return options;
		}
		//NUMBER OF PAGES
		public override int GetPageCount(EndianStream stream, FormatOptions options)
        {
			// Reports a single page whatever the stream holds, while BuildWaveformPage still uses
			// pageIndex as an index into the waveform sequence items.
			return	1;
		}
		//
		//	.convert page.
		//
		//LOAD PAGE
		public override ImGearPage ReadPage(EndianStream stream, int pageIndex, IGFormatCommands loadContext, FormatOptions options)
        {
			try
			{
				// The page is built first, so if building throws, the dataset's metadata tree is
				// never detached or moved.
				this.vectorPage	= BuildWaveformPage(stream, pageIndex, loadContext, options);

				// The dataset's metadata tree is moved onto the vector page. ClearParent is called on it
				// first, before it is attached.
				ImGearMetadataTree metadataTree = (ImGearMetadataTree)datasetPage.Metadata.Child;

				metadataTree.ClearParent();

				this.vectorPage.Metadata.Child = metadataTree;

				return this.vectorPage;
			}
			catch(ImGearException ex)
			{
				throw ex;
			}
		}
		//LOAD PAGE (for view)
		public override ImGearRasterPage ReadThumbnail(EndianStream stream , int pageIndex, IGFormatCommands loadContext, FormatOptions options)
        {
			return null;
		}
		//LOAD DOCUMENT
		public override ImGearDocument ReadDocument(EndianStream stream , int firstPage, int pageCount , IGFormatCommands loadContext, FormatOptions options)
        {
			return null;
		}
		//SAVE PAGE
		public override bool CanWrite(ImGearPage page, ImGearCompressions compression, 
			ImGearSaveOptions saveOptions)
        {
			return false;
		}
		public override void WriteStdPage(ImGearPage page, EndianStream stream, int pageIndex,
			ImGearCompressions compression, ImGearSavingModes savingMode, ImGearSaveOptions saveOptions, 
			FormatOptions options)
		{
			return;
		}
		public override void WriteDocument(ImGearDocument document, EndianStream stream, int pageIndex,
			ImGearCompressions compression, ImGearSavingModes savingMode, ImGearSaveOptions saveOptions, 
			FormatOptions options)
		{
			return;
		}
		//
		//	.auxiliar.
		//
		//Token
		public static ImGearMetadataNode MNB(ImGearMetadataNodeList nodes, System.Enum[] path)
        {
			// Passes the tag path straight to LookUp, e.g. {DataSet, WaveformSequence} from the
			// root's children. Callers cast the result to a tree or a leaf, so the cast fails if
			// the node found is of the other kind.
			return nodes.LookUp(path);
		}
		//Line
		private ImGearVectorEntityEasyline AddLine(ImGearVectPage page, ImGearVectorEntityCont container, 
			double x1, double y1, double x2, double y2, ImGearVectorColorEx color)
		{
			// Coordinates are narrowed from double to float. Thickness 0 and linetype and filltype
			// index 0 are fixed. The line is added to container and also returned, so the caller
			// can scale and move it, as the zero line does.
			ImGearVectorEntityEasyline line = (ImGearVectorEntityEasyline)
				page.VectorData.CreateEntity(ImGearVectEntities.EASYLINE);
			ImGearVectorPoint3D point = new ImGearVectorPoint3D();

			point.m_x = (float)x1;
			point.m_y = (float)y1;
			line.SetStartPoint(point);
			point.m_x = (float)x2;
			point.m_y = (float)y2;
			line.SetEndPoint(point);

			//Geometry
			line.SetDrawColor(color);
			line.SetLineThickness(0.0f);
			line.SetLinetypeIndex(0);
			line.SetFilltypeIndex(0);

			//etc.
			container.AddEntity(line);

			return line;
		}

		//Text
		private void AddText(ImGearVectPage page, ImGearVectorEntityCont container, 
			float x, float y, 
			string text, ImGearVectorColorEx color, int width, int height)
		{
			// Uses the first text object (index 0) of the new entity. Width and height become the
			// font size in page units, and the entity is placed by moving it to (x, y) after it is
			// filled.
			ImGearVectorEntityText entity = (ImGearVectorEntityText)page.VectorData.CreateEntity(
				ImGearVectEntities.TEXT);
			ImGearVectorTextObject textObject = entity.GetTextObject(0);

			textObject.SetTextColor(color);
			textObject.Text = text;
			textObject.FontWidth = (float)width;
			textObject.FontHeight = (float)height;
		
			entity.Move(x, y, 0, true);
			container.AddEntity(entity);

			return;
		}
		//Channel value ranges
		private ChannelRange[] CreateChannelRanges()
		{
			// Each entry holds a channel code, a description and a physical min and max. Entries 0
			// to 82 share -1..2, and entries 83 to 101 use 0..200, except entry 96, which uses
			// 0..40. The array length must equal the highest index plus one: a leftover default
			// slot has a null Code, and FindChannelRange would throw calling Equals on it.
			ChannelRange[] ranges = new ChannelRange[102];
			ranges[0]  = new ChannelRange(StringResources.Get(44149), StringResources.Get(44170), -1.0, 2.0);
			ranges[1]  = new ChannelRange(StringResources.Get(44183), StringResources.Get(44204), -1.0, 2.0);
			ranges[2]  = new ChannelRange(StringResources.Get(44253), StringResources.Get(44274), -1.0, 2.0);
			ranges[3]  = new ChannelRange(StringResources.Get(44345), StringResources.Get(44366), -1.0, 2.0);
			ranges[4]  = new ChannelRange(StringResources.Get(44437), StringResources.Get(44458), -1.0, 2.0);
			ranges[5]  = new ChannelRange(StringResources.Get(44529), StringResources.Get(44550), -1.0, 2.0);
			ranges[6]  = new ChannelRange(StringResources.Get(44621), StringResources.Get(44642), -1.0, 2.0);
			ranges[7]  = new ChannelRange(StringResources.Get(44663), StringResources.Get(44684), -1.0, 2.0);
			ranges[8]  = new ChannelRange(StringResources.Get(44757), StringResources.Get(44778), -1.0, 2.0);
			ranges[9]  = new ChannelRange(StringResources.Get(44795), StringResources.Get(44816), -1.0, 2.0);
			ranges[10] = new ChannelRange(StringResources.Get(44833), StringResources.Get(44854), -1.0, 2.0);
			ranges[11] = new ChannelRange(StringResources.Get(44871), StringResources.Get(44892), -1.0, 2.0);
			ranges[12] = new ChannelRange(StringResources.Get(44911), StringResources.Get(44932), -1.0, 2.0);
			ranges[13] = new ChannelRange(StringResources.Get(44945), StringResources.Get(44966), -1.0, 2.0);
			ranges[14] = new ChannelRange(StringResources.Get(44983), StringResources.Get(45004), -1.0, 2.0);
			ranges[15] = new ChannelRange(StringResources.Get(45029), StringResources.Get(45050), -1.0, 2.0);
			ranges[16] = new ChannelRange(StringResources.Get(45071), StringResources.Get(45092), -1.0, 2.0);
			ranges[17] = new ChannelRange(StringResources.Get(45109), StringResources.Get(45130), -1.0, 2.0);
			ranges[18] = new ChannelRange(StringResources.Get(45155), StringResources.Get(45176), -1.0, 2.0);
			ranges[19] = new ChannelRange(StringResources.Get(45221), StringResources.Get(45242), -1.0, 2.0);
			ranges[20] = new ChannelRange(StringResources.Get(45311), StringResources.Get(45332), -1.0, 2.0);
			ranges[21] = new ChannelRange(StringResources.Get(45345), StringResources.Get(45366), -1.0, 2.0);
			ranges[22] = new ChannelRange(StringResources.Get(45387), StringResources.Get(45408), -1.0, 2.0);
			ranges[23] = new ChannelRange(StringResources.Get(45421), StringResources.Get(45442), -1.0, 2.0);
			ranges[24] = new ChannelRange(StringResources.Get(45463), StringResources.Get(45484), -1.0, 2.0);
			ranges[25] = new ChannelRange(StringResources.Get(45497), StringResources.Get(45518), -1.0, 2.0);
			ranges[26] = new ChannelRange(StringResources.Get(45539), StringResources.Get(45558), -1.0, 2.0);
			ranges[27] = new ChannelRange(StringResources.Get(45595), StringResources.Get(45616), -1.0, 2.0);
			ranges[28] = new ChannelRange(StringResources.Get(45645), StringResources.Get(45666), -1.0, 2.0);
			ranges[29] = new ChannelRange(StringResources.Get(45711), StringResources.Get(45732), -1.0, 2.0);
			ranges[30] = new ChannelRange(StringResources.Get(45769), StringResources.Get(45788), -1.0, 2.0);
			ranges[31] = new ChannelRange(StringResources.Get(45803), StringResources.Get(45824), -1.0, 2.0);
			ranges[32] = new ChannelRange(StringResources.Get(45847), StringResources.Get(45868), -1.0, 2.0);
			ranges[33] = new ChannelRange(StringResources.Get(45885), StringResources.Get(45906), -1.0, 2.0);
			ranges[34] = new ChannelRange(StringResources.Get(45955), StringResources.Get(45976), -1.0, 2.0);
			ranges[35] = new ChannelRange(StringResources.Get(46049), StringResources.Get(46070), -1.0, 2.0);
			ranges[36] = new ChannelRange(StringResources.Get(46097), StringResources.Get(46118), -1.0, 2.0);
			ranges[37] = new ChannelRange(StringResources.Get(46153), StringResources.Get(46174), -1.0, 2.0);
			ranges[38] = new ChannelRange(StringResources.Get(46201), StringResources.Get(46222), -1.0, 2.0);
			ranges[39] = new ChannelRange(StringResources.Get(46257), StringResources.Get(46278), -1.0, 2.0);
			ranges[40] = new ChannelRange(StringResources.Get(46291), StringResources.Get(46312), -1.0, 2.0);
			ranges[41] = new ChannelRange(StringResources.Get(46333), StringResources.Get(46354), -1.0, 2.0);
			ranges[42] = new ChannelRange(StringResources.Get(46383), StringResources.Get(46404), -1.0, 2.0);
			ranges[43] = new ChannelRange(StringResources.Get(46441), StringResources.Get(46460), -1.0, 2.0);
			ranges[44] = new ChannelRange(StringResources.Get(46475), StringResources.Get(46496), -1.0, 2.0);
			ranges[45] = new ChannelRange(StringResources.Get(46519), StringResources.Get(46538), -1.0, 2.0);
			ranges[46] = new ChannelRange(StringResources.Get(46553), StringResources.Get(46574), -1.0, 2.0);
			ranges[47] = new ChannelRange(StringResources.Get(46597), StringResources.Get(46618), -1.0, 2.0);
			ranges[48] = new ChannelRange(StringResources.Get(46635), StringResources.Get(46656), -1.0, 2.0);
			ranges[49] = new ChannelRange(StringResources.Get(46681), StringResources.Get(46700), -1.0, 2.0);
			ranges[50] = new ChannelRange(StringResources.Get(46715), StringResources.Get(46736), -1.0, 2.0);
			ranges[51] = new ChannelRange(StringResources.Get(46759), StringResources.Get(46780), -1.0, 2.0);
			ranges[52] = new ChannelRange(StringResources.Get(46797), StringResources.Get(46818), -1.0, 2.0);
			ranges[53] = new ChannelRange(StringResources.Get(46843), StringResources.Get(46862), -1.0, 2.0);
			ranges[54] = new ChannelRange(StringResources.Get(46877), StringResources.Get(46898), -1.0, 2.0);
			ranges[55] = new ChannelRange(StringResources.Get(46921), StringResources.Get(46942), -1.0, 2.0);
			ranges[56] = new ChannelRange(StringResources.Get(46959), StringResources.Get(46980), -1.0, 2.0);
			ranges[57] = new ChannelRange(StringResources.Get(47005), StringResources.Get(47024), -1.0, 2.0);
			ranges[58] = new ChannelRange(StringResources.Get(47039), StringResources.Get(47060), -1.0, 2.0);
			ranges[59] = new ChannelRange(StringResources.Get(47083), StringResources.Get(47104), -1.0, 2.0);
			ranges[60] = new ChannelRange(StringResources.Get(47121), StringResources.Get(47142), -1.0, 2.0);
			ranges[61] = new ChannelRange(StringResources.Get(47167), StringResources.Get(47186), -1.0, 2.0);
			ranges[62] = new ChannelRange(StringResources.Get(47201), StringResources.Get(47222), -1.0, 2.0);
			ranges[63] = new ChannelRange(StringResources.Get(47245), StringResources.Get(47266), -1.0, 2.0);
			ranges[64] = new ChannelRange(StringResources.Get(47283), StringResources.Get(47304), -1.0, 2.0);
			ranges[65] = new ChannelRange(StringResources.Get(47329), StringResources.Get(47348), -1.0, 2.0);
			ranges[66] = new ChannelRange(StringResources.Get(47363), StringResources.Get(47384), -1.0, 2.0);
			ranges[67] = new ChannelRange(StringResources.Get(47407), StringResources.Get(47428), -1.0, 2.0);
			ranges[68] = new ChannelRange(StringResources.Get(47445), StringResources.Get(47466), -1.0, 2.0);
			ranges[69] = new ChannelRange(StringResources.Get(47491), StringResources.Get(47512), -1.0, 2.0);
			ranges[70] = new ChannelRange(StringResources.Get(47527), StringResources.Get(47548), -1.0, 2.0);
			ranges[71] = new ChannelRange(StringResources.Get(47571), StringResources.Get(47592), -1.0, 2.0);
			ranges[72] = new ChannelRange(StringResources.Get(47609), StringResources.Get(47630), -1.0, 2.0);
			ranges[73] = new ChannelRange(StringResources.Get(47655), StringResources.Get(47676), -1.0, 2.0);
			ranges[74] = new ChannelRange(StringResources.Get(47691), StringResources.Get(47712), -1.0, 2.0);
			ranges[75] = new ChannelRange(StringResources.Get(47735), StringResources.Get(47756), -1.0, 2.0);
			ranges[76] = new ChannelRange(StringResources.Get(47773), StringResources.Get(47794), -1.0, 2.0);
			ranges[77] = new ChannelRange(StringResources.Get(47819), StringResources.Get(47840), -1.0, 2.0);
			ranges[78] = new ChannelRange(StringResources.Get(47853), StringResources.Get(47874), -1.0, 2.0);
			ranges[79] = new ChannelRange(StringResources.Get(47895), StringResources.Get(47916), -1.0, 2.0);
			ranges[80] = new ChannelRange(StringResources.Get(47929), StringResources.Get(47950), -1.0, 2.0);
			ranges[81] = new ChannelRange(StringResources.Get(47971), StringResources.Get(47992), -1.0, 2.0);
			ranges[82] = new ChannelRange(StringResources.Get(48005), StringResources.Get(48026), -1.0, 2.0);
			ranges[83] = new ChannelRange(StringResources.Get(48047), StringResources.Get(48060),   0.0, 200.0);
			ranges[84] = new ChannelRange(StringResources.Get(48109), StringResources.Get(48122),   0.0, 200.0);
			ranges[85] = new ChannelRange(StringResources.Get(48201), StringResources.Get(48214),   0.0, 200.0);
			ranges[86] = new ChannelRange(StringResources.Get(48267), StringResources.Get(48280),   0.0, 200.0);
			ranges[87] = new ChannelRange(StringResources.Get(48345), StringResources.Get(48358),   0.0, 200.0);
			ranges[88] = new ChannelRange(StringResources.Get(48431), StringResources.Get(48444),   0.0, 200.0);
			ranges[89] = new ChannelRange(StringResources.Get(48509), StringResources.Get(48522),   0.0, 200.0);
			ranges[90] = new ChannelRange(StringResources.Get(48583), StringResources.Get(48596),   0.0, 200.0);
			ranges[91] = new ChannelRange(StringResources.Get(48655), StringResources.Get(48668),   0.0, 200.0);
			ranges[92] = new ChannelRange(StringResources.Get(48733), StringResources.Get(48746),   0.0, 200.0);
			ranges[93] = new ChannelRange(StringResources.Get(48825), StringResources.Get(48838),   0.0, 200.0);
			ranges[94] = new ChannelRange(StringResources.Get(48925), StringResources.Get(48938),   0.0, 200.0);
			ranges[95] = new ChannelRange(StringResources.Get(49007), StringResources.Get(49020),   0.0, 200.0);
			ranges[96] = new ChannelRange(StringResources.Get(49101), StringResources.Get(49114),   0.0, 40.0);
			ranges[97] = new ChannelRange(StringResources.Get(49201), StringResources.Get(49214),   0.0, 200.0);
			ranges[98] = new ChannelRange(StringResources.Get(49299), StringResources.Get(49312),   0.0, 200.0);
			ranges[99] = new ChannelRange(StringResources.Get(49373), StringResources.Get(49386),   0.0, 200.0);
			ranges[100]= new ChannelRange(StringResources.Get(49453), StringResources.Get(49466),   0.0, 200.0);
			ranges[101]= new ChannelRange(StringResources.Get(49529), StringResources.Get(49542),   0.0, 200.0);
			return ranges;
		}
		private RangeMatch	FindChannelRange(ChannelRange[] ranges, string code)
		{
			// Found starts false and Minimum and Maximum keep their default of 0, which is what
			// the caller sees when nothing matches.
			RangeMatch ret = new RangeMatch();
			ret.Found	= false;
			// Scans the whole table without stopping, so if a code appears twice the last entry
			// wins. Only the looked-up code is trimmed; table codes are compared as stored with
			// string.Equals, which is ordinal and case-sensitive. A null code throws on Trim.
			for(int i=0; i<ranges.Length; i++)
			{
				if(ranges[i].Code.Equals(code.Trim()))
				{
					ret.Found = true;
					ret.Minimum = ranges[i].Minimum;
					ret.Maximum = ranges[i].Maximum;
				}
			}

			return ret;
		}
		private ImGearPage	 BuildWaveformPage(EndianStream stream, int pageIndex, IGFormatCommands loadContext, FormatOptions options)
        {
			// Vector license info is set before any vector entity is created in this method.
			App.VectorInterop.NativeVectorMethods.GpbVectSetLicenseInfo(App.VectorInterop.NativeVectorMethods.EncodedKeyData);
			ImGearMetadataNode	root = this.datasetPage.Metadata.Child;
			ImGearMetadataNodeList rootNodes = ((ImGearMetadataTree)root).Children;
			ImGearMetadataNode	waveformSequence = PAC.MNB(rootNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.DataSet, 
					ImGearDICOMTagsIDs.WaveformSequence });
			// The sequence must have more items than pageIndex: with 2 items, index 1 is accepted
			// and index 2 throws INDEX_OUT_OF_RANGE, with the count and the index as message
			// arguments.
			if(((ImGearMetadataTree)waveformSequence).Children.Count <= pageIndex)
				ImGearException.ThrowError(ImGearErrorCodes.INDEX_OUT_OF_RANGE, StringResources.Get(49627), 
					((ImGearMetadataTree)waveformSequence).Children.Count, 
					pageIndex);

			ImGearMetadataNode	waveform = ((ImGearMetadataTree)waveformSequence).Children[pageIndex] 
				as ImGearMetadataTree;
			ImGearMetadataNodeList	dataNodes = ((ImGearMetadataTree)waveform).Children;
			// The waveform data, channel definitions, channel count, sample count and frequency
			// all come from the children of this one sequence item. Each unboxing cast below
			// (ushort, uint, double, string) must match the stored leaf type exactly, or it throws
			// InvalidCastException.
			ImGearMetadataLeaf	waveformData	= (ImGearMetadataLeaf)PAC.MNB(dataNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.WaveformData });

			ImGearMetadataNodeList	definitionNodes = ((ImGearMetadataTree)waveform).Children;
			ImGearMetadataNode	channelDefinitions = PAC.MNB(definitionNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.ChannelDefinitionSequence });

			ImGearMetadataNodeList	channelCountNodes	= ((ImGearMetadataTree)waveform).Children;
			ushort	channelCount = (ushort)((ImGearMetadataLeaf)PAC.MNB(channelCountNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.NumberOfWaveformChannels })).Data;

			ImGearMetadataNodeList	sampleCountNodes = ((ImGearMetadataTree)waveform).Children;
			uint	sampleCount = (uint)((ImGearMetadataLeaf)PAC.MNB(sampleCountNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.NumberOfWaveformSamples })).Data;

			ImGearMetadataNodeList	frequencyNodes = ((ImGearMetadataTree)waveform).Children;
			double	samplingFrequency = (double)((ImGearMetadataLeaf)PAC.MNB(frequencyNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.SamplingFrequency })).Data;

			// Patient ID and name come from the root data set, not from the waveform item.
			ImGearMetadataNodeList	patientIdNodes = ((ImGearMetadataTree)root).Children;
			string	patientId = (string)((ImGearMetadataLeaf)PAC.MNB(patientIdNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.DataSet, 
					ImGearDICOMTagsIDs.PatientID })).Data;

			ImGearMetadataNodeList	patientNameNodes = ((ImGearMetadataTree)root).Children;
			string	patientName = (string)((ImGearMetadataLeaf)PAC.MNB(patientNameNodes,
				new System.Enum[] { 
					ImGearDICOMTagsIDs.DataSet, 
					ImGearDICOMTagsIDs.PatientName })).Data;

			//Channel and sample counts must match the waveform data.
			ushort[]	waveformSamples = (ushort[])waveformData.Data;
			// Null waveform data counts as zero available samples, so any nonzero channelCount
			// times sampleCount fails the check below.
			long	availableSamples = (waveformSamples == null) ? 0 : waveformSamples.Length;
			// Both factors are widened to long, so even 65535 channels times 4294967295 samples
			// cannot wrap. Passing guarantees that the largest index read later,
			// (channelCount-1)+channelCount*(sampleCount-1) = channelCount*sampleCount-1, lies
			// inside the array, and that channelDefinitions has one item for every channel the
			// loop indexes.
			if((long)channelCount * (long)sampleCount > availableSamples ||
				((ImGearMetadataTree)channelDefinitions).Children.Count < channelCount)
				ImGearException.ThrowError(ImGearErrorCodes.INDEX_OUT_OF_RANGE);

	        //////////////
			// PAGE SIZE

			ImGearVectorMinMax	bounds	= new ImGearVectorMinMax();

            // Traces and axis ticks start 50 units right of x=0, leaving room for the min and max
            // labels drawn at x=0.
            const int	xShift	= 50;//X-shift
			// Each channel owns a 150-unit band, and its trace is scaled to fill 100 units of it.
			const int	frameHeight	= 100;//Height of signal frame
			const int	channelHeight	= 150;//Height of channel
			ImGearVectPage	page	= null;//Page
			int[]	bitsPerChannel	= new int[3];
			// The loop has an empty body; its increment clause sets all three entries to 8.
			for(int i=0; i<bitsPerChannel.Length; bitsPerChannel[i++] = 8)
				;
			// The page is sampleCount+100 wide and one band more than the channel count plus 140
			// tall; 2 channels and 1000 samples give 1100 by 590.
			page = new ImGearVectPage(
				(int)sampleCount + 100, 
				(channelCount + 1) * channelHeight + 140,//Dimensions
				new ImGearColorSpace(ImGearColorSpaceIDs.I), 
                bitsPerChannel//8-bit per channel
                );
			page.VectorData.Init();

			//View
			ImGearVectorView	view	= page.VectorData.CreateView();
			// This is the only view created, so index 0 is the view just made.
			page.VectorData.ActiveViewIndex = 0; //Display this view.
			view.Content = page.VectorData.CreateEntity(
				ImGearVectEntities.BLOCK);

			//Background
			ImGearVectorColor	background = new ImGearVectorColor();

			background.m_a	= 255;
			background.m_r	= 255; background.m_b	= 255; background.m_g	= 255;//White
			view.SetBkGnd(background);

			//////////////
			// PAGE CONTENT			
			ImGearVectorEntityCont	container	= 
				((ImGearVectorEntityBlock)view.Content).GetEntityCont();

			ImGearVectorColorEx	black	= new ImGearVectorColorEx();

			black.m_color.m_r = black.m_color.m_g = black.m_color.m_b = 0;
			black.m_color.m_a		= 255; black.m_flags	= -1;//Black

			page.VectorData.GetLinetypeIndex(0, 0.0f);
			page.VectorData.GetFilltypeIndex(ImGearVectFillPattern.SOLID);

			// Bands stack downward from y=0: ymax 40 leaves room for the header text at y 0, and
			// ymin is -(channelCount+1)*150+100. With 2 channels and 1000 samples the bounds are x
			// 0..1100 and y -350..40.
			bounds.m_xmin = 0;
			bounds.m_xmax = sampleCount + 100;
			bounds.m_ymin = -(channelCount + 1) * channelHeight + 100; 
			bounds.m_ymax = 40;
			bounds.m_zmin = bounds.m_zmax	= 0;
			view.SetMinMax(bounds);

			// The camera is centred on the bounds and pulled back along z by twice the focus,
			// where focus is 50 times the largest extent. In the example above the sizes are 1100
			// and 390, so focus is 55000 and the camera sits at (550, -155, 110000).
			float sizeX = bounds.m_xmax - bounds.m_xmin;
			float sizeY = bounds.m_ymax - bounds.m_ymin;
			float sizeZ = bounds.m_zmax - bounds.m_zmin;
			float centerX = (bounds.m_xmax + bounds.m_xmin) / 2.0f;
			float centerY = (bounds.m_ymax + bounds.m_ymin) / 2.0f;
			float centerZ = (bounds.m_zmax + bounds.m_zmin) / 2.0f;
			float maxSize = sizeX;
			if(sizeY > maxSize)
				maxSize = sizeY;
			if(sizeZ > maxSize)
				maxSize = sizeZ;
			view.Focus = maxSize * 50;
			view.Move(centerX, centerY, centerZ + 2 * view.Focus);

			// Header at the origin: patient name, a resource separator, then patient ID, in a 20
			// by 40 font.
			this.AddText(page, container, 0f, 0f, patientName +  StringResources.Get(49710) + patientId,
				black, 20, 40);

			////////////////////////
			/////// ROW ////////////
			////////////////////////
			ChannelRange[] channelRanges = this.CreateChannelRanges();
            ImGearVectorEntityPolyline polyline;
			ImGearVectorVertexCont vertices;
			ImGearVectorVertex vertex;
			ushort[]	samples;
			string		channelCode, unitsCode;
			RangeMatch	range;

			double sensitivity, minValue, maxValue;
			float unitScale;
			int sampleIndex;
			for(int channel = 0; channel < channelCount; channel++)
			{
				// The same interleaved array serves every channel; channel c's samples sit at c,
				// c+channelCount, c+2*channelCount and so on.
				samples = (ushort[])waveformData.Data;

				polyline	= (ImGearVectorEntityPolyline)page.VectorData.CreateEntity(ImGearVectEntities.POLYLINE);
				vertices	= polyline.GetVertexCont();

				ImGearMetadataNodeList	sourceNodes = ((ImGearMetadataTree)((ImGearMetadataTree)channelDefinitions).Children[channel] as ImGearMetadataTree)
					.Children;
				channelCode = (string)((ImGearMetadataLeaf)PAC.MNB(sourceNodes,
					new System.Enum[] { 
						ImGearDICOMTagsIDs.ChannelSourceSequence, 
						ImGearDICOMTagsIDs.Item,
						ImGearDICOMTagsIDs.CodeValue})).Data; //Parameter name.

				ImGearMetadataNodeList	unitsNodes = ((ImGearMetadataTree)((ImGearMetadataTree)channelDefinitions).Children[channel] as ImGearMetadataTree)
					.Children;
				unitsCode = (string)((ImGearMetadataLeaf)PAC.MNB(unitsNodes,
					new System.Enum[] { 
						ImGearDICOMTagsIDs.ChannelSensitivityUnitsSequence, 
						ImGearDICOMTagsIDs.Item,
						ImGearDICOMTagsIDs.CodeValue})).Data; //Parameter units.

				// The lookup result decides whether the labels show the table's physical range or
				// the raw extremes found in the samples.
				range = this.FindChannelRange(channelRanges, channelCode);

				ImGearMetadataNodeList	sensitivityNodes = ((ImGearMetadataTree)((ImGearMetadataTree)channelDefinitions).Children[channel] as ImGearMetadataTree)
					.Children;
				sensitivity	= (double)((ImGearMetadataLeaf)PAC.MNB(sensitivityNodes,
					new System.Enum[] { 
						ImGearDICOMTagsIDs.ChannelSensitivity })).Data;//Scale for right parameter values.

				minValue	= 10000;
				maxValue	= -10000;
				unitScale = 1;
				
				// A units code equal to this resource string multiplies the min and max used for
				// scaling by 1000.
				if(unitsCode.Equals(StringResources.Get(49719)))
				{
					unitScale	= 1000;
				}

				for(sampleIndex=0; sampleIndex < (long)sampleCount; sampleIndex++)
				{
					vertex	= new ImGearVectorVertex();
					vertex.m_point.m_x	= xShift + sampleIndex;
					// Example with 3 channels: sample 2 of channel 1 is at 1+3*2 = 7. The short
					// cast reinterprets the unsigned value as signed, so 65535 plots as -1. Along
					// x, each sample takes one unit after xShift.
					vertex.m_point.m_y	= (short)samples[channel + channelCount * sampleIndex];
					vertex.m_point.m_z	= 0f;

					vertices.SetVertex(vertices.CreateVertex(), vertex);

					if(vertex.m_point.m_y > maxValue) maxValue	= 
						vertex.m_point.m_y;
					if(vertex.m_point.m_y < minValue)	minValue	= 
						vertex.m_point.m_y;
				}

				// On a match, the table's physical range is divided by sensitivity to get raw
				// units, e.g. -1..2 with sensitivity 0.005 gives -200..400, and the labels show -1
				// and 2. Without a match, the raw extremes are stored back into range, so the
				// labels show them.
				if(range.Found)
				{
					minValue = range.Minimum / sensitivity;
					maxValue = range.Maximum / sensitivity;
				}
				else
				{
					range.Minimum = minValue;
					range.Maximum = maxValue;
				}

				minValue = minValue * unitScale;
				maxValue = maxValue * unitScale;

				polyline.SetDrawColor(black);
				polyline.SetLineThickness(0.0f);
				polyline.SetLinetypeIndex(0);

				ImGearVectorPoint3D scale = new ImGearVectorPoint3D();
				ImGearVectorPoint3D offset = new ImGearVectorPoint3D();

				scale.m_x	= 1;
				// Stretches the trace so that minValue..maxValue fills frameHeight (100) units. A
				// flat channel, or a table range whose min equals its max, keeps a scale of 1.
				// Example: -1000..1000 gives a scale of 0.05.
				scale.m_y = (maxValue != minValue) ? (float)(frameHeight / (maxValue - minValue)) : 1f;
				scale.m_z	= 1;
				// These same scale values and the offset below are applied again to the zero line,
				// so that line stays aligned with the trace.
				polyline.Scale(scale.m_x, scale.m_y, scale.m_z, true);

				offset.m_x	= 0;
				offset.m_z	= 0;
				// The channel term is divided by scale.m_y, so it is expressed in the trace's
				// unscaled units. Example: channel 0, minValue -200 and scale 1/6 give 200 -
				// 1*6*150 = -700.
				offset.m_y	= (float)-minValue - (channel + 1) / scale.m_y * channelHeight;
				polyline.Move(offset.m_x, offset.m_y, offset.m_z, true);

				// Labels sit 10 and 80 units above the band's bottom edge, inside the 100-unit
				// trace frame, at x=0 left of the trace, in a 10 by 20 font.
				AddText(page, container, 0f, - (channel + 1) * channelHeight + 10, range.Minimum.ToString(), black,
					10, 20);

				AddText(page, container, 0f, - (channel + 1) * channelHeight + 80, range.Maximum.ToString(), black,
					10, 20);

				container.AddEntity(polyline);

				//
				// Add Zero-line
				//
				bool bool_set_zero = false;
				// A zero line is drawn when the range spans zero, or when all values are positive
				// and the span exceeds three times the minimum: min 10 and max 50 give 40*100/10 =
				// 400, which is over 300, but min 100 and max 200 give 100, so no line.
				if(minValue > 0 && maxValue != minValue && (maxValue - minValue) * 100 / minValue > 300)
					bool_set_zero	= true;
				if(maxValue < 0 && maxValue != minValue && (maxValue - minValue) * 100 / maxValue > 300)
					bool_set_zero	= true;
				if(minValue <= 0 && maxValue >= 0)
					bool_set_zero = true;

				if(bool_set_zero)
				{
					// The line is drawn at raw value 0 across the trace's width, then given the
					// trace's own scale and offset, so it marks zero inside this channel's band.
					ImGearVectorEntityEasyline	zeroLine	= 
						this.AddLine(page, container, xShift, 0.0f, xShift + sampleCount, 0.0f, black);
					zeroLine.Scale(scale.m_x, scale.m_y, scale.m_z, true);
					zeroLine.Move(offset.m_x, offset.m_y, offset.m_z, true);
				}
			}

			// Axis baseline, 25 units below the last band's top edge; with 2 channels it lies at y
			// -325.
			this.AddLine(page, container, xShift, 
				(float)-channelCount * channelHeight - 25, xShift + sampleCount, (float)-channelCount * channelHeight - 25,	black);

			//
			//	.local time scale.
			//
			for(int i=0; i < (long)sampleCount; i++)
			{
				// One major tick is drawn per second, that is every samplingFrequency samples,
				// plus minor ticks every fifth of that. A frequency below 5 draws no minor
				// ticks. A frequency below 1 draws a major tick at every sample.
				int timestep	= Math.Max(1, (int)samplingFrequency);
				// Major ticks run from 10 below to 10 above the baseline, labelled i/timestep just
				// below it. At 500 Hz they fall at samples 0, 500 and 1000 with labels 0, 1 and 2,
				// with minor ticks every 100. At 7 Hz, timestep/5 is 1, so every sample that is
				// not a major tick gets a minor tick.
				if(i % timestep == 0)
				{
					this.AddLine(page, container, xShift + i, 
						(float)-channelCount * channelHeight - 35, xShift + i, (float)-channelCount * channelHeight - 15,	black);
					this.AddText(page, container, xShift + 1 + i, 
						(float)-channelCount * channelHeight - 40, (i / timestep).ToString(), black, 
						10, 20);
				}
				else if(timestep >= 5 && i % (timestep / 5) == 0)
				{
					this.AddLine(page, container, xShift + i, 
						(float)-channelCount * channelHeight - 30, xShift + i, (float)-channelCount * channelHeight - 20,	black);
				}
			}

			return page;
		}
		//REVISE PAGE
		public override bool CanBeDetected(EndianStream stream)
        {
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET);
            return false;
		}
		//LOAD DOCUMENT (load info)
		public override bool CanBeDetected(EndianStream stream, ref IGDetectData info, FormatOptions options, ImGearLoadOptions loadOptions)
        {
			bool	result = false;
			// The header probe starts only if 132 bytes are readable. The stream's ByteOrder is
			// saved and put back, so the probe leaves the stream where it found it.
			if(stream.CheckLength(132))
			{
				IGByteOrder	savedLock	= stream.ByteOrder;
				EAC.SZB header = new EAC.SZB();
				// Options are passed with the as operator, so options of any other type arrive as
				// null; the probe's result is whatever QMB returns.
				result = EAC.QMB(stream, header, options as LZB.KZB);
				// ByteOrder is restored even when QMB returns false, but not if it throws.
				stream.ByteOrder	= savedLock;
			}
			return result;
		}

		#region STRUCTS
		/// <summary>
		/// Code is matched against the trimmed channel code; Minimum and Maximum are physical
		/// values that are divided by the channel sensitivity before use.
		/// </summary>
		private struct ChannelRange
		{
			public string	Code;
			public string	Description;
			public double	Minimum;
			public double	Maximum;

			public ChannelRange(string code, string description, double minimum, double maximum)
			{
				Code = code;
				Description = description;
				Minimum = minimum;
				Maximum = maximum;
			}
		}
		/// <summary>
		/// When Found is false, Minimum and Maximum stay 0 until BuildWaveformPage overwrites them
		/// with the raw sample extremes.
		/// </summary>
		private struct RangeMatch
		{
			public double	Minimum;
			public double	Maximum;
			public bool		Found;
		}
		#endregion
	} 
	#endregion
}
