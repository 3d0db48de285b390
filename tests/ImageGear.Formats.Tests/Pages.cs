using System;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.Tests
{
    // Pages and the format list are reached through the core's licence check, which refuses here
    // (no key). The tests begin behind it: a page is made from the core's array DIB and its page
    // constructor by reflection, as a licensed program would hold it, and a format object is put
    // into the format list's own store as ImGearCommonFormats.Initialize would register it.
    internal static class Pages
    {
        internal const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        internal static readonly Assembly Core = typeof(ImGearDIB).Assembly;
        internal static readonly Assembly Codecs = Assembly.Load("App.Core");

        internal static ImGearRasterPage Make(int width, int height, ImGearColorSpaceIDs colorSpace, int[] depths)
        {
            Type arrayDib = Core.GetType("App.Metadata.ArrayDIB");
            var dib = (ImGearDIB)Activator.CreateInstance(arrayDib, Any, null,
                new object[] { width, height, new ImGearColorSpace(colorSpace), depths, true }, null);
            ConstructorInfo ctor = typeof(ImGearRasterPage).GetConstructor(Any, null,
                new[] { typeof(ImGearDIB), typeof(ImGearROI), typeof(ImGearMetadataHead), typeof(IImGearOrientation),
                        typeof(IImGearDICOMDisplaySettings), typeof(ImGearColorProfile) }, null);
            return (ImGearRasterPage)ctor.Invoke(new object[] { dib, null, new ImGearMetadataHead(), null, null, null });
        }

        // A one-bit page: the core's run-length DIB, as ImGearDIB.Create makes it for one-bit channels.
        internal static ImGearRasterPage MakeBilevel(int width, int height)
        {
            Type runLengthDib = Core.GetType("App.Metadata.RunLengthDib");
            var dib = (ImGearDIB)Activator.CreateInstance(runLengthDib, Any, null,
                new object[] { width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), true }, null);
            ConstructorInfo ctor = typeof(ImGearRasterPage).GetConstructor(Any, null,
                new[] { typeof(ImGearDIB), typeof(ImGearROI), typeof(ImGearMetadataHead), typeof(IImGearOrientation),
                        typeof(IImGearDICOMDisplaySettings), typeof(ImGearColorProfile) }, null);
            return (ImGearRasterPage)ctor.Invoke(new object[] { dib, null, new ImGearMetadataHead(), null, null, null });
        }

        internal static IImGearFormat Format(string typeName)
        {
            return (IImGearFormat)Activator.CreateInstance(Codecs.GetType(typeName, true), true);
        }

        // What the format list does on a load (ImGearFileFormats.LoadPage): the format detects
        // the bytes in the core's stream over them and reads the header; the page it creates for
        // them is refused by the licence check (checked here), so the pixels are decoded into a
        // page of the expected layout that the test makes (with what CreatePage sets past the page,
        // where it sets anything, done by afterRefusal).
        internal static ImGearRasterPage Load(IImGearFormat format, byte[] bytes, ImGearRasterPage empty, Action<object> afterRefusal = null)
        {
            Type streamType = Core.GetType("App.Metadata.EndianStream");
            object stream = streamType.GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
            Type formatInfo = Core.GetType("Codecs.FormatInfoBase");
            Type options = Core.GetType("Codecs.FormatOptions");
            Type format_ = format.GetType();

            object[] detectArgs = { stream, new IGDetectData() };
            bool detected = (bool)format_.GetMethod("CanBeDetected", Any, null,
                new[] { streamType, typeof(IGDetectData).MakeByRefType() }, null).Invoke(format, detectArgs);
            if (!detected)
                throw new InvalidOperationException("The format does not detect its own file.");
            streamType.GetMethod("Seek", Any).Invoke(stream, new object[] { 0L, Enum.ToObject(Core.GetType("ImageGear.Core.IGSeekOrigin"), 0) });

            object formatOptions = format_.GetMethod("GetOptions", Any, null, Type.EmptyTypes, null).Invoke(format, null);
            object header = format_.GetMethod("DecodeHeader", Any, null,
                new[] { streamType, typeof(int), typeof(bool), options, typeof(IGDetectData), typeof(ImGearLoadOptions) }, null)
                .Invoke(format, new[] { stream, 0, true, formatOptions, detectArgs[1], new ImGearLoadOptions() });

            try
            {
                format_.GetMethod("CreatePage", Any, null, new[] { formatInfo }, null).Invoke(format, new[] { header });
                throw new InvalidOperationException("The licence check let a page be created.");
            }
            catch (TargetInvocationException refused)
            {
                var error = refused.InnerException as ImGearException;
                if (error == null || !error.Message.StartsWith("Licensing Error"))
                    throw;
            }

            if (afterRefusal != null)
                afterRefusal(header);
            format_.GetMethod("DecodePixels", Any, null,
                new[] { typeof(ImGearRasterPage), streamType, formatInfo }, null).Invoke(format, new[] { empty, stream, header });
            return empty;
        }

        internal static void Registered(IImGearFormat format, Action action)
        {
            var formats = (System.Collections.ArrayList)typeof(ImGearFileFilters).GetProperty("Formats", Any)
                .GetValue(ImGearFileFormats.Filters);
            formats.Insert(0, format);
            try { action(); }
            finally { formats.Remove(format); }
        }
    }
}
