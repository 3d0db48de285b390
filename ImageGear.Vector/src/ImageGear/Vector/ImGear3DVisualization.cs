using System;
using App.VectorInterop;
using ImageGear.Core;
using ImageGear.Processing;
using App.Metadata;
using ColorConversion;
using U3D;

namespace ImageGear.Vector
{
    /// <summary>
    /// This class implements static methods for 3D image visualization.
    /// </summary>
    public sealed class ImGear3DVisualization
    {
        // class cannot be created, only static methods can be called.
        private ImGear3DVisualization()
        { }

        /// <summary>
        /// Gets the verifier used to check the parameters passed to
        /// ImGear3DVisualization.GenerateIsosurface.
        /// </summary>
        public static ImGear3DVisualizationVerifier Verifier
        {
            get { return verifier; }
        }

        // sizes of the triangle buffers passed to the native surface generator
        private static int verticesPerTriangle = 3;
        private static int coordinatesPerVertex = 3;
        private static int maxTriangleCount = 10000;
        private static int maxCoverTriangleCount = 10;
        private static ImGear3DVisualizationVerifier verifier = new ImGear3DVisualizationVerifier();

        // Helper method which adds a raster entity built from a slice to the vector page.
        // Pixels of a row outside the range given by indices are made transparent.
        //
        // Parameters:
        // rasterPage - raster slice of the document.
        // rasterWidth - width of the raster.
        // rasterHeight - height of the raster.
        // corners - corners of the raster in the vector image.
        // indices - indices[i][0] and indices[i][1] represent minimal and maximal points
        // of row i that stay visible.
        // vectPage - output ImGearVectPage the raster entity is added to.
        private static void BuildVectPage(ImGearRasterPage rasterPage,
            int rasterWidth, int rasterHeight,
            ImGearVectorPoint3D[] corners,
            float[,] indices,
            ImGearVectPage vectPage)
        {
            int j, k;

            // convert a copy of the slice to grayscale with alpha
            ImGearRasterPage raster = (ImGearRasterPage)rasterPage.Clone();
            ImGearRasterProcessing.ConvertColorSpace(raster, new ImGearColorSpace(ImGearColorSpaceIDs.GyA));


            // Bit depth is read from the source page. The switch assumes the IA copy keeps that
            // depth and element type. Any other depth leaves alpha untouched.
            int bitDepth = rasterPage.DIB.BitsPerChannel;
            
            switch (bitDepth)
            {
                case 8:
                    for (k = 0; k < rasterHeight; k++)
                    {
                        ImGearArrayRef rasteref;

                        rasteref = raster.DIB.GetRaster(k);
                        byte[] bytearr = (byte[])rasteref.Content;

                        // The row range is widened outward: min is truncated and max is rounded.
                        // For example, [3.7, 10.4] keeps columns 3..10, and [3.7, 10.6] keeps
                        // 3..11. If min > max after this, the whole row is hidden.
                        int n1 = (int)indices[k, 0];
                        int n2 = (int) (indices[k,1] + .5);

                        if (n1 > n2)
                        {
                            // IA pixels are interleaved as intensity, alpha. Index j * 2 + 1 is
                            // therefore the alpha of pixel j, counted from the row's Offset.
                            for (j = 0; j < rasterWidth; j++)
                                bytearr[rasteref.Offset + j * 2 + 1] = 0;
                        }
                        else
                        {
                            for (j = 0; j < n1; j++)
                                bytearr[rasteref.Offset + j * 2 + 1] = 0;
                            for (j = n2 + 1; j < rasterWidth; j++)
                                bytearr[rasteref.Offset + j * 2 + 1] = 0;

                        }
                    }
                    break;

                case 16:
                    for (k = 0; k < rasterHeight; k++)
                    {
                        ImGearArrayRef rasterRef;


                        rasterRef = raster.DIB.GetRaster(k);
                        short[] shortarr = (short[])rasterRef.Content;

                        int n1 = (int)indices[k, 0];
                        int n2 = (int) (indices[k, 1] + .5);

                        if (n1 > n2)
                        {
                            for (j = 0; j < rasterWidth; j++)
                                shortarr[rasterRef.Offset + j * 2 + 1] = 0;
                        }
                        else
                        {
                            for (j = 0; j < n1; j++)
                                shortarr[rasterRef.Offset + j * 2 + 1] = 0;

                            for (j = n2 + 1; j < rasterWidth; j++)
                                shortarr[rasterRef.Offset + j * 2 + 1] = 0;

                        }
                    }
                    break;

                case 32:
                    for (k = 0; k < rasterHeight; k++)
                    {
                        ImGearArrayRef rasterRef;

                        rasterRef = raster.DIB.GetRaster(k);
                        int[] intarr = (int[])rasterRef.Content;

                        int n1 = (int) indices[k, 0];
                        int n2 = (int) (indices[k, 1] + .5);

                        if (n1 > n2)
                        {
                            for (j = 0; j < rasterWidth; j++)
                                intarr[rasterRef.Offset + j * 2 + 1] = 0;
                        }
                        else
                        {
                            for (j = 0; j < n1; j++)
                                intarr[rasterRef.Offset + j * 2 + 1] = 0;
                            for (j = n2 + 1; j < rasterWidth; j++)
                                intarr[rasterRef.Offset + j * 2 + 1] = 0;

                        }
                    }

                    break;
            }

            ImGearVectorEntityBlock block = (ImGearVectorEntityBlock)vectPage.VectorData.GetContent();
            ImGearVectorEntityCont entityCont = block.GetEntityCont();

            // create raster
            ImGearVectorEntityRaster vectorDataRaster = (ImGearVectorEntityRaster)vectPage.VectorData.CreateEntity(ImGearVectEntities.RASTER);

            vectorDataRaster.Init(rasterWidth, rasterHeight);

            int[] outputBitsPerChannel = new int[4];

            outputBitsPerChannel[0] = outputBitsPerChannel[1] = outputBitsPerChannel[2] = outputBitsPerChannel[3] = 8;

            // One RGBA colour per pixel, row-major. Pixel (j, k) is at k * rasterWidth + j.
            ImGearVectorColor[] color = new ImGearVectorColor[rasterHeight * rasterWidth];

            ImGearArrayRef tempRef = PixelStorage.CreateBuffer(outputBitsPerChannel, rasterWidth);
            ColorTransform colorTransformation = ColorConversionFactory.CreatePageTransform(raster, new ImGearColorSpace(ImGearColorSpaceIDs.RGBA), outputBitsPerChannel);

            for (k = 0; k < rasterHeight; k++)
            {
                ImGearArrayRef rasteref = raster.DIB.GetRaster(k);
                colorTransformation.Transform(rasteref, tempRef, rasterWidth);

                // tempRef is reused for every row, so each row is copied out before the next
                // transform.
                byte[] bytearr = (byte[])tempRef.Content;

                for (j = 0; j < rasterWidth; j++)
                {
                    color[k * rasterWidth + j].m_r = bytearr[j * 4];
                    color[k * rasterWidth + j].m_g = bytearr[j * 4 + 1];
                    color[k * rasterWidth + j].m_b = bytearr[j * 4 + 2];
                    color[k * rasterWidth + j].m_a = bytearr[j * 4 + 3];
                }
            }

            vectorDataRaster.SetData(color);
            vectorDataRaster.SetLeftTop(corners[0]);
            vectorDataRaster.SetRightTop(corners[1]);
            vectorDataRaster.SetRightBottom(corners[2]);
            vectorDataRaster.SetLeftBottom(corners[3]);

            ImGearVectorColorEx fillColor = new ImGearVectorColorEx();

            // An alpha of 0 on the fill keeps the area outside the visible range see-through.
            fillColor.m_color.m_a = 0;
            vectorDataRaster.SetFillColor(fillColor);

            entityCont.AddEntity(vectorDataRaster);
        }

        // helper method to fill a slice needed for 3D visualization 
        //
        // Parameters:
        // document - document to take the data from.
        // sliceZ - slice to be filled
        // sliceIndex - index of the slice in the document
        // width, height - raster dimensions
        // lowExcluRange, highExcluRange - excluded range of values
        // isoValue - value to look for
        private static void BuildSurfaceSlice(ImGearDocument document, slice sliceZ, int sliceIndex,
            int width, int height,
            int lowExcluRange, int highExcluRange, double isoValue)
        {
            ImGearPage currentPage = document.Pages[sliceIndex];
            // Only the low byte of the colour space ID is compared, so grey variants with extra
            // flags are not converted again. The conversion changes the document page in place.
            if (ImGearColorSpaceIDs.I != (ImGearColorSpaceIDs) (((int)currentPage.DIB.ColorSpace.Value) & 0xff))  // only the base color space bits are compared
            {
                ImGearRasterProcessing.ConvertColorSpace((ImGearRasterPage)currentPage, new ImGearColorSpace(ImGearColorSpaceIDs.I));
            }

            int bitDepth = currentPage.DIB.BitsPerChannel;

            // The whole array behind row 0 is copied to native memory, not one row's Offset range.
            ImGearArrayRef rasteref = currentPage.DIB.GetRaster(0);

            IntPtr nativeData = System.IntPtr.Zero;
            switch (bitDepth)
            {
                case 8:
                    byte[] bytearr = (byte[])rasteref.Content;
                    nativeData = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(typeof(byte)) * bytearr.Length);
                    System.Runtime.InteropServices.Marshal.Copy(bytearr, 0, nativeData, bytearr.Length);

                    break;

                case 16:
                    

                    short[] shortarr = (short[])rasteref.Content;
                    
                    nativeData = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(typeof(Int16)) * shortarr.Length);
                    System.Runtime.InteropServices.Marshal.Copy(shortarr, 0, nativeData, shortarr.Length);

                    break;

                case 32:
                    int[] intarr = (int[])rasteref.Content;

                    nativeData = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(typeof(Int32)) * intarr.Length);
                    System.Runtime.InteropServices.Marshal.Copy(intarr, 0, nativeData, intarr.Length);

                    break;

            }

            NativeVectorMethods.SetSliceDataN(ref sliceZ, nativeData, (IntPtr)bitDepth, (IntPtr)sliceIndex, (IntPtr)width, (IntPtr)height, (IntPtr)lowExcluRange, (IntPtr)highExcluRange, isoValue);

            // The native buffer lives only for the duration of SetSliceDataN and is freed straight
            // after.
            if (IntPtr.Zero != nativeData)
            {
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(nativeData);
            }


        }

        // helper method which builds the cover rasters of the first and the last slice,
        // limited row by row to the minimum and maximum of the computed ranges
        //
        // Parameters:
        // document - source of the slices
        // width - raster width
        // height - raster height
        // numSlices - number of slices in it
        // yDecimation - Y decimation factor
        // zDecimation - Z decimation factor
        // nxyar - computed ranges, two values per point
        // vectPage - output ImGearVectPage the cover rasters are added to
        private static void ConvertNormalsToImGearVectorPoints(ImGearDocument document,
            int width, int height, int numSlices,
            int yDecimation, int zDecimation, float[] nxyar,
            ImGearVectPage vectPage)
        {
            int i, j, k;

            // The flat nxyar is unpacked into [z, y, min/max]. Entry (i, j) is at (i * height *
            // yDecimation + j) * 2.
            float[,,] input = new float[numSlices * zDecimation, height * yDecimation, 2];

            for (i = 0; i < (numSlices * zDecimation); i++)
            {
                for (j = 0; j < (height * yDecimation); j++)
                {
                    input[i, j, 0] = nxyar[(i * height * yDecimation + j) * 2];
                    input[i, j, 1] = nxyar[(i * height * yDecimation + j) * 2 + 1];
                }
            }

            float[,] indices = new float[height, 2];


            ImGearVectorPoint3D[] corner = new ImGearVectorPoint3D[4];
            corner[0].m_x = corner[0].m_y = corner[0].m_z = 0;
            corner[1].m_x = width - 1;
            corner[1].m_y = 0;
            corner[1].m_z = 0;
            corner[2].m_x = width - 1;
            corner[2].m_y = height - 1;
            corner[2].m_z = 0;
            corner[3].m_x = 0;
            corner[3].m_y = height - 1;
            corner[3].m_z = 0; 

            ImGearPage currentPage = document.Pages[0];
         
            // first slice
            if ((zDecimation == 1) && (yDecimation == 1))
            {
                for (i = 0; i < height; i++)
                {
                    indices[i, 0] = input[0, i, 0];
                    indices[i, 1] = input[0, i, 1];
                }
            }
            else
            {
                // With decimation, each output row merges yDecimation input rows and zDecimation
                // planes. The merge starts from the empty range [width - 1, 0] and takes the
                // overall min of the mins and max of the maxes.
                for (i = 0; i < height; i++)
                {
                    indices[i, 0] = width - 1;
                    indices[i, 1] = 0;
                }

                for (k = 0; k < zDecimation; k++)
                {
                    for (i = 0; i < height; i++)
                        for (j = 0; j < yDecimation; j++)
                        {
                            indices[i, 0] = System.Math.Min(indices[i, 0], input[k, i * yDecimation + j, 0]);
                            indices[i, 1] = System.Math.Max(indices[i, 1], input[k, i * yDecimation + j, 1]);
                        }
                }
            }

            BuildVectPage((ImGearRasterPage)currentPage, width, height, corner, indices, vectPage);

            // last slice
            corner[0].m_x = corner[0].m_y = 0;
            corner[0].m_z = numSlices - 1;
            corner[1].m_x = width - 1;
            corner[1].m_y = 0;
            corner[1].m_z = numSlices - 1;
            corner[2].m_x = width - 1;
            corner[2].m_y = height - 1;
            corner[2].m_z = numSlices - 1;
            corner[3].m_x = 0;
            corner[3].m_y = height - 1;
            corner[3].m_z = numSlices - 1;

            currentPage = document.Pages[numSlices - 1];

            if ((zDecimation == 1) && (yDecimation == 1))
            {
                for (i = 0; i < height; i++)
                {
                    // Without decimation, the last cover uses range row numSlices - 2, the last
                    // pair processed by the loop.
                    indices[i, 0] = input[numSlices - 2, i, 0];
                    indices[i, 1] = input[numSlices - 2, i, 1];
                }
            }
            else
            {
                for (i = 0; i < height; i++)
                {
                    indices[i, 0] = width - 1;
                    indices[i, 1] = 0;
                }

                // With decimation, the planes of the last slice are numSlices - 1 times
                // zDecimation up to numSlices times zDecimation, exclusive.
                for (k = (numSlices - 1) * zDecimation; k < (zDecimation * numSlices); k++)
                {
                    for (i = 0; i < height; i++)
                        for (j = 0; j < yDecimation; j++)
                        {
                            indices[i, 0] = System.Math.Min(indices[i, 0], input[k, i * yDecimation + j, 0]);
                            indices[i, 1] = System.Math.Max(indices[i, 1], input[k, i * yDecimation + j, 1]);
                        }
                }
            }
            BuildVectPage((ImGearRasterPage)currentPage, width, height, corner, indices, vectPage);
        }



        // Helper method which creates and initializes an 3D vector view
        // for representing Isosurface in a window
        //
        // Parameters: 
        // vectPage - output ImGearVectPage
        // width - dimensions of output vector by x axis
        // height - dimesions of output vector by y axis
        // depth - dimensions of output vector by z axis
        private static void InitializeView(ref ImGearVectPage vectPage, int width, int height, int depth)
        {
            int[] outputBitsPerChannel = new int[3];
            outputBitsPerChannel[0] = outputBitsPerChannel[1] = outputBitsPerChannel[2] = 8;

            ImGearVectPage newVectPage = new ImGearVectPage(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), outputBitsPerChannel);

            // Vector data must be defined!
            if (null == newVectPage.VectorData)
            {
                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Error when creating vector image");
            }

            newVectPage.VectorData.Init();
            ImGearVectorView vectView = newVectPage.VectorData.CreateView();

            vectView.SetName("Initial 3D View");
            newVectPage.VectorData.ActiveViewIndex = 0;
            vectView.Content = newVectPage.VectorData.GetContent();

            // The line-type and fill-type index calls register a default solid style in the new
            // vector data.
            newVectPage.VectorData.GetLinetypeIndex(0, 0);
            newVectPage.VectorData.GetFilltypeIndex(ImGearVectFillPattern.SOLID);

            ImGearVectorMinMax minMax;
            // The view box is a cube of side max(width, height, depth) - 1 plus a 40-unit margin,
            // centred on the data. For width 200, height 100, depth 50, side is 199: x runs from
            // -40 to 239 and y from -90 to 189.
            int sideMaxDimension =  width > height ? width : height;
            sideMaxDimension = sideMaxDimension > depth ? sideMaxDimension : depth;
            sideMaxDimension -= 1;

            minMax.m_xmin = -((sideMaxDimension - (width - 1)) / 2 + 40);
            minMax.m_xmax = (sideMaxDimension + (width - 1)) / 2 + 40;

            minMax.m_ymin = -((sideMaxDimension - (height - 1)) / 2 + 40);
            minMax.m_ymax = (sideMaxDimension + (height - 1)) / 2 + 40;

            minMax.m_zmin = -((sideMaxDimension - (depth - 1)) / 2 + 40);
            minMax.m_zmax = (sideMaxDimension + (depth - 1)) / 2 + 40;

            vectView.SetMinMax(minMax);

            // The camera sits two focus lengths in front of the box centre along z. It is then
            // tilted by 60° about x and 45° about y.
            vectView.Focus = depth * 100;

            ImGearVectorPoint3D center;
            center.m_x = (minMax.m_xmax + minMax.m_xmin) / 2;
            center.m_y = (minMax.m_ymax + minMax.m_ymin) / 2;
            center.m_z = (minMax.m_zmax + minMax.m_zmin) / 2;

            vectView.Move(center.m_x, center.m_y, center.m_z + 2 * vectView.Focus);
            vectView.SetLookPoint(center);
            vectView.Rotate(-3.14159f / 3, 1, 0, 0, true);
            vectView.Rotate(3.14159f / 4, 0, 1, 0, true);

            vectView.LightingEnabled = true;
            ImGearVectorLightSource lightSource = vectView.GetLightSource(0);
            lightSource.Enabled = true;

            // Any page passed in has its vector data disposed before being replaced.
            if (null != vectPage)
                vectPage.VectorData.Dispose();


            vectPage = newVectPage;
        }


        // Helper static method which actually performs all the computations needed for Generate Isosurface,
        // broken down however into subfunctions for easier readability.
        //
        // Parameters:
        // document - stack of images represented by an ImGearDocument to perform iso
        // surface calculations on.
        // isoValue - value to use in search for the isosurface. 
        // lowExcluRange - lower value of excluding range.
        // highExcluRange - higher value of excluding range.
        // isDoNorms - indicates whether normals are calculated (true) or not (false).
        // isFlipNrms - indicates whether the values calculated for the normals are 
        // flipped (true) or not flipped (false).
        // isAddCoverSlices - indicates whether cover slices should be added for the top
        // and bottom surfaces (true) or not (false).
        // islimitToSurfaceDepth - indicates whether the surface is limited to surfaceDepth
        // slices (true) or not (false).
        // surfaceDepth - number of slices the surface is limited to.
        // yYDecim - Y decimation factor.
        // zZDecim - Z decimation factor.
        // rasterWidth - width of each raster slice
        // rasterHeight - height of each raster slice.
        // numSlices - total number of slices in the input.
        // vectPage - object containing vector drawing of the 3D image to be viewed.
        private static void perform3DVisualization(ImGearDocument document,
            double isoValue, int lowExcluRange, int highExcluRange,
            bool isDoNorms, bool isFlipNrms,
            bool isAddCoverSlices, bool islimitToSurfaceDepth,
            int surfaceDepth, int yYDecim, int zZDecim,
            int rasterWidth, int rasterHeight, int numSlices,
            ref ImGearVectPage vectPage)
        {

            ImGearVectPage newVectPage = null;
            // When the depth is limited, triangles are generated into a clone. LimitSurfaceDepthN
            // then writes the limited result into vectPage, and the clone's vector data is
            // disposed.
            if (islimitToSurfaceDepth)
            {
                newVectPage = (ImGearVectPage)vectPage.Clone();
            }
            else
            {
                newVectPage = vectPage;
            }

            int i;

            // Each (z, y) point has a [min, max] column pair. A pair starts at [rasterWidth, 0],
            // an empty range where min > max. Rows the native pass never updates therefore become
            // fully transparent in the cover rasters.
            float[] nxyar = new float[numSlices * zZDecim * rasterHeight * yYDecim * 2];
            for (i = 0; i < (numSlices * zZDecim * rasterHeight * yYDecim * 2); i++)
            {
                nxyar[i] = (i % 2 == 0) ? rasterWidth : 0;
            }

            // triangle buffers for the native surface generator
            float[] x1 = new float[maxTriangleCount * verticesPerTriangle * coordinatesPerVertex];
            float[] y1 = new float[maxTriangleCount * verticesPerTriangle * coordinatesPerVertex];

            float[] x2 = new float[maxCoverTriangleCount * verticesPerTriangle * coordinatesPerVertex];
            float[] y2 = new float[maxCoverTriangleCount * verticesPerTriangle * coordinatesPerVertex];

            slice sliceZ = new slice(rasterWidth, rasterHeight);
            slice sliceZM1 = new slice(rasterWidth, rasterHeight);
            slice sliceZM2 = new slice(rasterWidth, rasterHeight);
            slice sliceZM3 = new slice(rasterWidth, rasterHeight);

            int[] imgvect = new int[rasterHeight * rasterWidth];
            // iso surface algorithm works on four slices at a time

            BuildSurfaceSlice(document, sliceZM1, 0, rasterWidth, rasterHeight, lowExcluRange, highExcluRange, isoValue);

            BuildSurfaceSlice(document, sliceZ, 0, rasterWidth, rasterHeight, lowExcluRange, highExcluRange, isoValue);

            BuildSurfaceSlice(document, sliceZM2, 1, rasterWidth, rasterHeight, lowExcluRange, highExcluRange, isoValue);

            // With only two pages there is no index 2, so slice 1 is repeated. Otherwise sliceZM3
            // starts two slices ahead of sliceZ.
            if (2 == numSlices)
                BuildSurfaceSlice(document, sliceZM3, 1, rasterWidth, rasterHeight, lowExcluRange, highExcluRange, isoValue);
            else
                BuildSurfaceSlice(document, sliceZM3, 2, rasterWidth, rasterHeight, lowExcluRange, highExcluRange, isoValue);


            // iso surface algorithm main loop - going through the stack of images
            for (i = 0; i < (numSlices - 1); i++)
            {

                NativeVectorMethods.GenerateTrianglesSliceN(newVectPage.VectorData.NativeHandle, imgvect, (IntPtr)rasterWidth, (IntPtr)rasterHeight, (IntPtr)(numSlices), (IntPtr)i,
                    ref sliceZM1, ref sliceZ, ref sliceZM2, ref sliceZM3, isoValue,
                    isDoNorms, isFlipNrms, (IntPtr)yYDecim, (IntPtr)zZDecim,
                    nxyar, x1, y1, x2, y2);

                slice t;

                // The slices rotate by one position, and the oldest buffer is reused as the new
                // sliceZM3. No slice is freed or reallocated inside the loop.
                t = sliceZM1;
                sliceZM1 = sliceZ;
                sliceZ = sliceZM2;
                sliceZM2 = sliceZM3;
                sliceZM3 = t;

                // build new slices remembering slice order
                if (i < (numSlices - 3))
                {
                    BuildSurfaceSlice(document, sliceZM3, i + 3, rasterWidth, rasterHeight, lowExcluRange, highExcluRange, isoValue);
                }
            }


            // limiting the surface depth if requested

            if (islimitToSurfaceDepth)
            {
                NativeVectorMethods.LimitSurfaceDepthN(newVectPage.VectorData.NativeHandle, vectPage.VectorData.NativeHandle,
                    (IntPtr)rasterHeight, (IntPtr)numSlices, isDoNorms, (IntPtr)surfaceDepth, (IntPtr)yYDecim, (IntPtr)zZDecim, nxyar);
                newVectPage.VectorData.Dispose();
            }


            // This must run after the main loop, because nxyar is only filled by
            // GenerateTrianglesSliceN.
            if (isAddCoverSlices)
                ConvertNormalsToImGearVectorPoints(document, rasterWidth, rasterHeight, numSlices, yYDecim, zZDecim, nxyar, vectPage);

            // The four slices are freed only here. An exception thrown earlier leaves them
            // unfreed.
            sliceZ.Free();
            sliceZM1.Free();
            sliceZM2.Free();
            sliceZM3.Free();

        }

        /// <summary>
        /// Generates an isosurface from a stack of image slices and returns it as a 3D vector page.
        /// </summary>
        /// <param name="document">Document holding the slices.</param>
        /// <param name="isoOptions">Options of the isosurface generation.</param>
        /// <returns>Vector page holding the 3D view of the isosurface.</returns>
        public static ImGearVectPage GenerateIsosurface(ImGearDocument document, ImGearIsosurfaceOptions isoOptions)
        {
            // The checks run in order, and the first failure throws. Dimensions, colour space and
            // bit depth are all compared across pages before any native call.
            if (!verifier.IsDocumentPresent(document))
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "igDocument is null");
            }
            if (!verifier.HasMultiplePages(document))
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Not enough slices for 3D image visualization");
            }
            if (!verifier.HasUniformDimensions(document))
            {
                ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "All the slices for 3D visualization must have the same dimension");
            }
            if (!verifier.HasUniformColorSpace(document))
            {
                ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "All the slices for 3D visualization must have the same color space");
            }
            if (!verifier.HasUniformBitDepth(document))
            {
                ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "All the slices for 3D visualization must have the same bit depth");
            }
            if (!verifier.IsBitDepthSupported(document))
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported bit depth for 3D visualization!");
            }

            // LowExcluRange equal to HighExcluRange is accepted.
            if (isoOptions.LowExcluRange > isoOptions.HighExcluRange)
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
                    "LowExcluRange (" + isoOptions.LowExcluRange + ") is higher than HighExcluRange (" + isoOptions.HighExcluRange + ")");
            }

            NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);

            // All pages share page 0's size, as HasUniformDimensions has verified.
            int numSlices = document.Pages.Count;
            int rasterWidth = document.Pages[0].DIB.Width;
            int rasterHeight = document.Pages[0].DIB.Height;

            ImGearVectPage vectPage = null;
            InitializeView(ref vectPage, rasterWidth, rasterHeight, numSlices);

            perform3DVisualization(document, isoOptions.IsoValue, isoOptions.LowExcluRange, isoOptions.HighExcluRange,
                isoOptions.IsDoNorms, isoOptions.IsFlipNorms,
                isoOptions.IsAddCoverSlices, isoOptions.IsLimitDepth,
                isoOptions.SurfaceDepth,
                isoOptions.IsDecimateY ? isoOptions.YDecimFactor : 1,
                isoOptions.IsDecimateZ ? isoOptions.ZDecimFactor : 1,
                rasterWidth, rasterHeight, numSlices,
                ref vectPage);

            return vectPage;
        }
    }
}
