/************************************************************
 *                                                          *
 * VectorEntityViewport.cs:                                 *
 *                                                          *
 * ImGearVectorEntityViewport class implementation          *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// Defines viewport entity (Viewport).
    /// </summary>
    public class ImGearVectorEntityViewport : ImGearVectorEntity {
        // Disables public constructing of instance
        internal ImGearVectorEntityViewport(IntPtr h): base(h) {}

        /// <summary>
        /// Get minimum point of the viewport outline.
        /// </summary>
        public ImGearVectorPoint3D GetVPMin() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            // The point is filled by reference; the default point is returned if nothing is
            // written.
            NativeVectorMethods.ViewportGetVpmin(nativeHandle, ref result);
            return result;
        }

        /// <summary>
        /// Set minimum point of the viewport outline.
        /// </summary>
        /// <param name="minPoint">The minimum point of the viewport outline.</param>
        public void SetVPMin(ImGearVectorPoint3D minPoint) {
            // minPoint is a copy, so the ref call does not change the caller's point.
            NativeVectorMethods.ViewportSetVpmin(nativeHandle, ref minPoint);
        }

        /// <summary>
        /// Get maximum point of the viewport outline.
        /// </summary>
        public ImGearVectorPoint3D GetVPMax() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            NativeVectorMethods.ViewportGetVpmax(nativeHandle, ref result);
            return result;
        }

        /// <summary>
        /// Set maximum point of the viewport outline.
        /// </summary>
        /// <param name="maxPoint">The maximum point of the viewport outline.</param>
        public void SetVPMax(ImGearVectorPoint3D maxPoint) {
            NativeVectorMethods.ViewportSetVpmax(nativeHandle, ref maxPoint);
        }

        /// <summary>
        /// Get a point of the viewport (object space) to be displayed at the lower-left corner of the viewport outline.
        /// </summary>
        /// <returns>The minimum point.</returns>
        public ImGearVectorPoint3D GetViewMin() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            NativeVectorMethods.ViewportGetViewmin(nativeHandle, ref result);
            return result;
        }

        /// <summary>
        /// Set a point of the viewport (object space) to be displayed at the lower-left corner of the viewport outline.
        /// </summary>
        /// <param name="minPoint">The minimum point.</param>
        public void SetViewMin(ImGearVectorPoint3D minPoint) {
            NativeVectorMethods.ViewportSetViewmin(nativeHandle, ref minPoint);
        }

        /// <summary>
        /// Get a point of the viewport (object space) to be displayed at the upper-right corner of the viewport outline.
        /// </summary>
        public ImGearVectorPoint3D GetViewMax() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            NativeVectorMethods.ViewportGetViewmax(nativeHandle, ref result);
            return result;
        }

        /// <summary>
        /// Set a point of the viewport (object space) to be displayed at the upper-right corner of the viewport outline.
        /// </summary>
        /// <param name="maxPoint">The maximum point.</param>
        public void SetViewMax(ImGearVectorPoint3D maxPoint) {
            NativeVectorMethods.ViewportSetViewmax(nativeHandle, ref maxPoint);
        }

        /// <summary>
        /// Get viewport rotation.
        /// </summary>
        /// <returns>The viewport rotation.</returns>
        public ImGearVectorRotation GetViewportRotation() {
            IntPtr rotation = IntPtr.Zero;
            // A zero rotation handle becomes null rather than a wrapper.
            NativeVectorMethods.ViewportGetRotation(nativeHandle, ref rotation);
            if (rotation != IntPtr.Zero) {
                return new ImGearVectorRotation(rotation);
            }
            return null;         
        }

        /// <summary>
        /// Get content.
        /// </summary>
        /// <returns>The content entity.</returns>
        public ImGearVectorEntity GetContent() {
            IntPtr result = IntPtr.Zero;            
            NativeVectorMethods.ViewportGetContent(nativeHandle, ref result);
            // The handle is passed to CreateEntity even when it is zero, so that helper decides
            // what an empty content returns.
            return NativeHelper.CreateEntity(result);
        }

        /// <summary>
        /// Set content.
        /// </summary>
        /// <param name="content">The content entity.</param>
        public void SetContent(ImGearVectorEntity content) {
            // A null content is sent as a zero handle rather than throwing.
            NativeVectorMethods.ViewportSetContent(nativeHandle, content!=null?content.nativeHandle:IntPtr.Zero);
        }

        /// <summary>
        /// Get boundary.
        /// </summary>
        /// <returns>The boundary entity.</returns>
        public ImGearVectorEntity GetBoundary() {
            IntPtr result = IntPtr.Zero;
            NativeVectorMethods.ViewportGetBoundary(nativeHandle, ref result);
            // As with content, a zero handle is passed on to CreateEntity unchanged.
            return NativeHelper.CreateEntity(result);
        }

        /// <summary>
        /// Set boundary.
        /// </summary>
        /// <param name="boundary">The boundary entity.</param>
        public void SetBoundary(ImGearVectorEntity boundary) {
            // A null boundary is sent as a zero handle rather than throwing.
            NativeVectorMethods.ViewportSetBoundary(nativeHandle, boundary!=null?boundary.nativeHandle:IntPtr.Zero);
        }
    }
}
