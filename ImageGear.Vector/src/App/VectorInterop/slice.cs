// Written for the build from its callers (ImGear3DVisualization, NativeVectorMethods): one image slice of
// the isosurface generator, handed by reference to igvect17nu.dll (SetSliceData_N fills it,
// GenerateTrianglesSlice_N reads four of them). The callers create it with the raster's width and
// height and free it when the surface is built; it holds a native buffer of one float a pixel.
using System;
using System.Runtime.InteropServices;

namespace App.VectorInterop
{
    [StructLayout(LayoutKind.Sequential)]
    internal struct slice
    {
        public IntPtr data;
        public IntPtr width;
        public IntPtr height;

        public slice(int width, int height)
        {
            this.width = (IntPtr)width;
            this.height = (IntPtr)height;
            this.data = Marshal.AllocCoTaskMem(checked(width * height * sizeof(float)));
        }

        public void Free()
        {
            if (data != IntPtr.Zero)
            {
                Marshal.FreeCoTaskMem(data);
                data = IntPtr.Zero;
            }
        }
    }
}
