/*
 * Prepares a main image and a set of cell pictures for a mosaic effect, then assembles the mosaic.
 * The collection converts the main image to 8-bit channels (RGB unless it is indexed), fits each
 * cell picture to the cell size by scaling it to cover the cell and cropping the center, and
 * records each picture's per-channel mean. The matching matrix takes that collection, scores every
 * grid cell against every picture on downscaled copies, and sorts each cell's candidates by error.
 * BuildResult then fills cells greedily under a per-picture reuse limit, tints and blends each
 * chosen picture into a clone of the main image, and converts the result back to the recorded
 * color space and channel depths.
 */
using System;
using ImageGear.Core;
using System.IO;
using ImageGear.Formats;

namespace ImageGear.Processing
{
	/// <summary>
	/// This class preprocesses a main image and a set of cell images for the
	/// Picturize image effect: cell images are scaled and cropped to the cell
	/// size, and the average color of each cell image is computed.
	/// <para>The Picturize image processing effect rebuilds the main image
	/// out of the cell pictures, choosing the best matching picture for
	/// every cell.</para>
	/// <para>Used together with <see cref="ImGearPicturizeMatchingSettings"/>
	/// and <see cref="ImGearPicturizeMatchingMatrix"/>.</para>
	/// </summary>
	public class ImGearPicturizePreprocessedCollection {
		/// <summary>Cell width</summary>
		internal int CellWidth;
		/// <summary>Cell height</summary>
		internal int CellHeight;
		/// <summary>Number of cell columns</summary>
		internal int ColumnCount;
		/// <summary>Number of cell rows</summary>
		internal int RowCount;
		/// <summary>Main image</summary>
		internal ImGearRasterPage MainImage;
		/// <summary>List of cell pages</summary>
		internal ImGearRasterPage[] CellImages;
		/// <summary>Color averages matrix</summary>
		internal double[ , ] CellAverages;
		/// <summary>Original color space Id of the main image</summary>
		internal ImGearColorSpaceIDs OriginalColorSpace;
		/// <summary>Original channel depths of the main image</summary>
		internal int[] OriginalChannelDepths;

		/// <summary>
		/// Records the main image's color format and normalizes it before averaging: a non-indexed
		/// image becomes RGB with three 8-bit channels, and an indexed one stays indexed with one
		/// 8-bit channel. Each cell picture is converted to the main image's color space. Its bytes
		/// are summed per channel over CellHeight rows of CellWidth pixels and divided by the pixel
		/// count. Pixels are interleaved, so byte w belongs to channel w % channels. For a 2x2 RGB
		/// cell with red values 10, 20, 30 and 40, the red average is 100 / 4 = 25. BuildResult
		/// relies on the original format recorded here.
		/// </summary>
		void ComputeCellAverages() {		
			int DIB_NUM_CHANNELS;
			if (((ImGearPage)MainImage).DIB.ColorSpace.Value != ImGearColorSpaceIDs.Indexed) {
				OriginalColorSpace = ((ImGearPage)MainImage).DIB.ColorSpace.Value;
				OriginalChannelDepths = ((ImGearPage)MainImage).DIB.ChannelDepths;
				ImGearRasterProcessing.ConvertColorSpace(MainImage, new ImGearColorSpace(ImGearColorSpaceIDs.RGB));
				ImGearRasterProcessing.ChangeChannelDepths(MainImage, new int[] { 8, 8, 8 });
			} else {
				OriginalChannelDepths = ((ImGearPage)MainImage).DIB.ChannelDepths;
				ImGearRasterProcessing.ChangeChannelDepths(MainImage, new int[] { 8 });
			}
			DIB_NUM_CHANNELS = ((ImGearPage)MainImage).DIB.ChannelCount;
			// Indexed as [channel, picture]; PaintCell divides by these values.
			CellAverages = new double[DIB_NUM_CHANNELS, CellImages.Length];
			for (int i = 0; i < CellImages.Length; ++i) {
				ImGearRasterProcessing.ConvertColorSpace(CellImages[i], new ImGearColorSpace(((ImGearPage)MainImage).DIB.ColorSpace.Value));
				ImGearRasterPage g = CellImages[i];
				for (int k = 0; k < CellHeight; ++k) {
					ImGearArrayRef src = ((ImGearPage)g).DIB.GetRaster(k);
					byte[] pg = (byte[])src.Content;
					int r = src.Offset;
					for (int w = 0; w < CellWidth * DIB_NUM_CHANNELS; ++w) {
						CellAverages[w % DIB_NUM_CHANNELS, i] += (double)pg[r + w];
					}
				}
				for (int k = 0; k < DIB_NUM_CHANNELS; ++k)
					CellAverages[k, i] /= CellHeight * CellWidth;
			}
		}

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="mainImage">Main source image to work with</param>
		/// <param name="cellWidth">Width of cells</param>
		/// <param name="cellHeight">Height of cells</param>
		/// <param name="cellFileNames">List of file names to be used as picture cells</param>
		public ImGearPicturizePreprocessedCollection(ImGearRasterPage mainImage, int cellWidth, int cellHeight, string[] cellFileNames)
        {
			if (!ImGearEffects.Verifier.CanApplyPicturize(mainImage))
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			if (cellFileNames == null)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "File names list is empty");

			CellImages = new ImGearRasterPage[cellFileNames.Length];
			CellHeight = cellHeight;
			CellWidth = cellWidth;
			MainImage = mainImage;
			
			// Integer division drops any partial cell at the right and bottom edges. A 1000x700
			// main image with 64x64 cells gives 15 columns and 10 rows, so the last 40 columns and
			// 60 rows of pixels are never painted over.
			ColumnCount = ((ImGearPage)MainImage).DIB.Width / CellWidth;
			RowCount = ((ImGearPage)MainImage).DIB.Height / CellHeight;
			ImGearPage page = null;
			for (int i = 0; i < CellImages.Length; ++i) {
				bool ok = true;
				// Any exception while opening or decoding a file only clears ok. That picture is
				// skipped and its slot in CellImages stays null.
				try {
					FileStream fs = File.OpenRead(cellFileNames[i]);
					page = ImGearFileFormats.LoadPage(fs, 0);
				} 
				catch
				{
					ok = false;
				}

				if (ok) {
					// Computes both cover candidates: newHeight is the height when the width is
					// scaled to CellWidth, and newWidth is the width when the height is scaled to
					// CellHeight. The pair that covers the whole cell is kept. For a 64x64 cell
					// and a 200x100 picture, newHeight = 32 is not above 64, so the picture is
					// scaled to 128x64. The crop below then takes x offset (128 - 64) / 2 = 32 and
					// y offset 0, keeping the middle.
					int newHeight = (int)(1f * CellWidth * page.DIB.Height / page.DIB.Width);
					int newWidth = (int)(1f * CellHeight * page.DIB.Width / page.DIB.Height);
					if (newHeight > CellHeight) 
					{
						newWidth = CellWidth;
					}
					else 
					{
						newHeight = CellHeight;
					}
					// Cell pictures are normalized to three 8-bit RGB channels before resizing;
					// ComputeCellAverages later converts them to the main image's color space.
					ImGearRasterProcessing.ConvertColorSpace((ImGearRasterPage)page, new ImGearColorSpace(ImGearColorSpaceIDs.RGB));
					ImGearRasterProcessing.ChangeChannelDepths((ImGearRasterPage)page, new int[] { 8, 8, 8 });
					ImGearProcessing.Resize(page, newWidth, newHeight, new ImGearInterpolationOptions(ImGearInterpolations.BILINEAR, global::A.FL.B));
					ImGearProcessing.Crop(page, (newWidth - CellWidth) / 2, (newHeight - CellHeight) / 2, CellWidth, CellHeight);
					CellImages[i] = (ImGearRasterPage)page;
				}
			}

			ComputeCellAverages();
        }

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="mainImage">Main source image to work with</param>
		/// <param name="cellWidth">Width of cells</param>
		/// <param name="cellHeight">Height of cells</param>
		/// <param name="cellImages">List of images to be used as picture cells</param>
		public ImGearPicturizePreprocessedCollection(ImGearRasterPage mainImage, int cellWidth, int cellHeight, ImGearRasterPage[] cellImages)
        {
			// Fits cells the same way as the file-based constructor, but the given pages are
			// resized and cropped in place and stored by reference, so the caller's pages change.
			// Their color space is set only later, in ComputeCellAverages.
			if (!ImGearEffects.Verifier.CanApplyPicturize(mainImage))
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);

			CellImages = new ImGearRasterPage[cellImages.Length];
			CellHeight = cellHeight;
			CellWidth = cellWidth;
			MainImage = mainImage;

			ImGearPage page = null;

			ColumnCount = ((ImGearPage)MainImage).DIB.Width / CellWidth;
			RowCount = ((ImGearPage)MainImage).DIB.Height / CellHeight;
			for (int i = 0; i < cellImages.Length; ++i) {
				page = cellImages[i];
				int newHeight = (int)(1f * CellWidth * page.DIB.Height / page.DIB.Width);
				int newWidth = (int)(1f * CellHeight * page.DIB.Width / page.DIB.Height);
				if (newHeight > CellHeight) {
					newWidth = CellWidth;
				} else {
					newHeight = CellHeight;
				}
				ImGearProcessing.Resize(page, newWidth, newHeight, new ImGearInterpolationOptions(ImGearInterpolations.BILINEAR, global::A.FL.B));
				ImGearProcessing.Crop(page, (newWidth - CellWidth) / 2, (newHeight - CellHeight) / 2, CellWidth, CellHeight);
				CellImages[i] = cellImages[i];
			}		
		
			ComputeCellAverages();
		}
		
		/// <summary>
		/// Get the repeat count.
		/// </summary>
		public int GetMinRepeatCount()
		{
			if (CellImages.Length == 0)
				return 0;
			
			// Returns the smallest per-picture reuse limit that lets every cell be filled. With
			// 150 cells (15 x 10) and 40 pictures this gives 150 / 40 + 1 = 4, and 40 x 4 = 160 is
			// at least 150. With no pictures it returns 0.
			return ColumnCount * RowCount / CellImages.Length + 1;
		}
	}

	/// <summary>
	/// Matching errors between every cell of the main image and every cell image.
	/// </summary>
	public class ImGearPicturizeMatchingMatrix
    {
        /// <summary>
        /// Holds one row per main-image cell (row-major, index row * ColumnCount + col) and one
        /// entry per cell picture, sorted by ascending error. The index field keeps the picture's
        /// position in CellImages after sorting.
        /// </summary>
        internal diffstruct[][] Differences;
        private int cellCount;
        private ImGearPicturizePreprocessedCollection collection;
        private ImGearPicturizeMatchingSettings settings;
        private ImGearRasterPage result;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="preprocessedCollection">Preprocessed main and cell images</param>
        /// <param name="matchingSettings">Settings used for matching</param>
        public ImGearPicturizeMatchingMatrix(ImGearPicturizePreprocessedCollection preprocessedCollection,
			ImGearPicturizeMatchingSettings matchingSettings)
        {
            collection = preprocessedCollection;
            settings = matchingSettings;
            BuildMatrix();
        }
		
		private ImGearRasterPage GetMainImage()
		{
			return collection.MainImage;
		}
		
        private void BuildMatrix()
        {
            // The scale maps the larger cell side to CompareSize: a 64x48 cell with CompareSize 16
            // gives scale 0.25 and 16x12 comparison blocks. Matching works on resized clones, so
            // the collection's pages are left as they are.
            double scale = 0.0;
            if (collection.CellWidth > collection.CellHeight)
                scale = 1f * settings.CompareSize / collection.CellWidth;
            else
                scale = 1f * settings.CompareSize / collection.CellHeight;

			cellCount = collection.ColumnCount * collection.RowCount;
			Differences = new diffstruct[cellCount][];
            for (int i = 0; i < cellCount; i++)
            {
                Differences[i] = new diffstruct[collection.CellImages.Length];
            }
            int DIB_NUM_CHANNELS = ((ImGearPage)collection.MainImage).DIB.ChannelCount;
            ImGearRasterPage[] cellImages = new ImGearRasterPage[collection.CellImages.Length];
            ImGearRasterPage mainImage = (ImGearRasterPage)((ImGearPage)collection.MainImage).Clone();
            int compareWidth = (int)(collection.CellWidth * scale);
            int compareHeight = (int)(collection.CellHeight * scale);
            for (int j = 0; j < cellImages.Length; j++)
            {
                cellImages[j] = (ImGearRasterPage)((ImGearPage)collection.CellImages[j]).Clone();
                ImGearProcessing.Resize(cellImages[j], compareWidth, compareHeight, new ImGearInterpolationOptions(ImGearInterpolations.NEAREST_NEIGHBOR, global::A.FL.B));
            }
            // The main image is resized so each grid cell maps onto exactly one compareWidth x
            // compareHeight block, which lets cell k be read at block (row, col) directly.
            ImGearProcessing.Resize(mainImage, compareWidth * collection.ColumnCount, compareHeight * collection.RowCount, new ImGearInterpolationOptions(ImGearInterpolations.NEAREST_NEIGHBOR, global::A.FL.B));
            // Byte x of a row uses weight channelWeights[x % 3]. For three-channel data the first
            // channel weighs ColorMatchingFactor and the other two weigh 1 - ColorMatchingFactor.
            // With factor 0.8, a main pixel (100, 50, 50) against a cell pixel (110, 40, 50) adds
            // 10 x 0.8 + 10 x 0.2 + 0 = 10.
            double[] channelWeights = new double[] { settings.ColorMatchingFactor, 1.0 - settings.ColorMatchingFactor, 
				1.0 - settings.ColorMatchingFactor };
            for (int k = 0; k < cellCount; k++)
            {
                int row = k / collection.ColumnCount;
                int col = k % collection.ColumnCount;
                for (int m = 0; m < cellImages.Length; m++)
                {
                    ImGearRasterPage cellImage = cellImages[m];
                    double error = 0.0;
                    for (int n = 0; n < compareHeight; n++)
                    {
                        ImGearArrayRef mainRaster = ((ImGearPage)mainImage).DIB.GetRaster((row * compareHeight) + n);
                        ImGearArrayRef cellRaster = ((ImGearPage)cellImage).DIB.GetRaster(n);
                        byte[] mainBuffer = (byte[])mainRaster.Content;
                        byte[] cellBuffer = (byte[])cellRaster.Content;
                        int mainOffset = mainRaster.Offset + (DIB_NUM_CHANNELS * (col * compareWidth));
                        int cellOffset = cellRaster.Offset;
                        int rowLength = compareWidth * DIB_NUM_CHANNELS;
                        for (int x = 0; x < rowLength; x++)
                        {
                            error += Math.Abs(((int)cellBuffer[cellOffset + x]) - (int)mainBuffer[mainOffset + x]) * channelWeights[x % 3];
                        }
                    }
                    Differences[k][m].val = error;
                    Differences[k][m].index = m;
                }
                // Sorting by val through diffstruct.CompareTo puts each cell's best-matching
                // picture first; BuildResult depends on this order.
                Array.Sort(Differences[k]);
            }
        }
		
		internal ImGearRasterPage BuildResult(int reuse, double[] pictureFactor, double[] colorFactor)
		{
			// Raising reuse to this minimum gives at least as many picture uses as there are
			// cells.
			if (reuse < collection.GetMinRepeatCount())
				reuse = collection.GetMinRepeatCount();

			bool[] available = null;
			int[] useCounts = null;
			result = (ImGearRasterPage)((ImGearPage)collection.MainImage).Clone();
			useCounts = new int[collection.CellImages.Length];
			for (int i = 0; i < useCounts.Length; i++)
			{
				useCounts[i] = 0;
			}
			available = new bool[cellCount];
			for (int k = 0; k < cellCount; k++)
			{
				available[k] = true;
			}
			int cellImageCount = collection.CellImages.Length;
			// Fills cells greedily over cellCount rounds. Each round scans every unfilled cell and
			// takes its first candidate whose picture is still under the reuse limit; because rows
			// are sorted, that is the cheapest candidate, hence the break. The round keeps the
			// cell with the smallest such error overall, marks it filled so later rounds skip it,
			// and counts one more use of its picture.
			for (int j = 0; j < cellCount; j++)
			{
				double bestError = 1e+07;
				int bestCell = 0;
				int bestImage = 0;
				for (int m = 0; m < cellCount; m++)
				{
					if (available[m])
					{
						for (int n = 0; n < cellImageCount; n++)
						{
							if (useCounts[Differences[m][n].index] < reuse)
							{
								if (bestError > Differences[m][n].val)
								{
									bestError = Differences[m][n].val;
									bestCell = m;
									bestImage = Differences[m][n].index;
								}
								break;
							}
						}
					}
				}
				available[bestCell] = false;
				useCounts[bestImage]++;
				int row = bestCell / collection.ColumnCount;
				int col = bestCell % collection.ColumnCount;
				PaintCell(col, row, bestImage, pictureFactor, colorFactor);
			}
			// The result was cloned from the normalized main image, so this reverses
			// ComputeCellAverages's conversion. Indexed results only get their channel depths
			// back.
			if (((ImGearPage)result).DIB.ColorSpace.Value != ImGearColorSpaceIDs.Indexed)
			{
				ImGearRasterProcessing.ConvertColorSpace(result, new ImGearColorSpace(collection.OriginalColorSpace));
			}
			ImGearRasterProcessing.ChangeChannelDepths(result, collection.OriginalChannelDepths);
			return result;
		}

        /// <summary>
        /// This method adds a cell to the new image
        /// </summary>
        /// <param name="col">Column where adding the cell</param>
        /// <param name="row">Row where adding the cell</param>
        /// <param name="index">Index of a cell file from the cell file list</param>
        /// <param name="pictureFactor">Factor displaying how much of the normalized picture will be added</param>
        /// <param name="colorFactor">Factor displaying how much of added color against the original will be used</param>
        internal void PaintCell(int col, int row, int index, double[] pictureFactor, double[] colorFactor)
        {
            ImGearRasterPage page = collection.CellImages[index];
            int DIB_NUM_CHANNELS = ((ImGearPage)page).DIB.ChannelCount;
            // The first pass averages, per channel, the result pixels currently under the target
            // cell.
            double[] averages = new double[DIB_NUM_CHANNELS];
            for (int i = 0; i < collection.CellHeight; i++)
            {
                ImGearArrayRef raster = ((ImGearPage)result).DIB.GetRaster((row * collection.CellHeight) + i);
                byte[] buffer = (byte[])raster.Content;
                int offset = raster.Offset + (DIB_NUM_CHANNELS * (col * collection.CellWidth));
                for (int j = 0; j < collection.CellWidth * DIB_NUM_CHANNELS; j++)
                {
                    averages[j % DIB_NUM_CHANNELS] += buffer[offset + j];
                }
            }
            // Each channel's gain is the area's mean divided by the picture's mean, pulled toward
            // 1 by pictureFactor. For an area mean of 120 and a picture mean of 80 the ratio is
            // 1.5; with pictureFactor 0.5 the gain is 1 - 0.5 x (1 - 1.5) = 1.25. A pictureFactor
            // of 0 leaves the picture unscaled.
            for (int k = 0; k < DIB_NUM_CHANNELS; k++)
            {
                averages[k] /= collection.CellHeight * collection.CellWidth;
                averages[k] /= collection.CellAverages[k, index];
                averages[k] = 1.0 - (pictureFactor[k] * (1.0 - averages[k]));
            }
            for (int m = 0; m < collection.CellHeight; m++)
            {
                ImGearArrayRef targetRaster = ((ImGearPage)result).DIB.GetRaster((row * collection.CellHeight) + m);
                ImGearArrayRef cellRaster = ((ImGearPage)page).DIB.GetRaster(m);
                byte[] target = (byte[])targetRaster.Content;
                byte[] source = (byte[])cellRaster.Content;
                int targetOffset = targetRaster.Offset + (DIB_NUM_CHANNELS * (col * collection.CellWidth));
                int sourceOffset = cellRaster.Offset;
                // Each picture byte is scaled by its channel gain, clamped to 255, then mixed with
                // the pixel underneath, where colorFactor is the weight of the existing pixel.
                // With gain 1.25, a source of 80 gives 100; over a target of 120 with colorFactor
                // 0.25 the result is 30 + 75 = 105.
                for (int n = 0; n < collection.CellWidth * DIB_NUM_CHANNELS; n++)
                {
                    int channel = n % DIB_NUM_CHANNELS;
                    double value = source[sourceOffset + n] * averages[channel];
                    if (value > 255.0)
                    {
                        value = 255.0;
                    }
                    target[targetOffset + n] = (byte)((target[targetOffset + n] * colorFactor[channel]) + (value * (1.0 - colorFactor[channel])));
                }
            }
        }
	}
}
