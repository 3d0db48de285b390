// Written from its callers (part 186): no file of the part holds this enum. Which part of a presentation
// a slide's background came from (IcoF's JYC.LoadContent): A the slide itself, B its layout, C its master;
// AF.ApplyImageFill looks the picture up in that part's relationships. The values are new: only their
// uniqueness matters.
namespace A
{
    internal enum IYC
    {
        A = 0,
        B = 1,
        C = 2,
    }
}
