// Written from its callers (part 186): no file of the part holds this enum. The drawing style of a Word
// list number or bullet (JWC.Style): JWC.ToStyle maps the level's w:numFmt (and a bullet's symbol) to it,
// and JWC.J formats a number in it. None is a level without a number; Circle is a new descriptor's style.
// A is tested by VSC (no number text is made for it); the files do not say whether it is None under its
// other-version name, so it stands as a member of its own. The values are new: only their uniqueness
// matters.
namespace A
{
    internal enum IWC
    {
        None,
        A,
        Circle,
        BoldCircle,
        BoldSquare,
        Bullet,
        Chicago,
        Decimal,
        DecimalZero,
        DecimalHalfWidth,
        DecimalFullWidth,
        DecimalFullWidth2,
        DecimalEnclosedCircle,
        DecimalEnclosedFullstop,
        DecimalEnclosedParen,
        NumberInDash,
        AlphaNumLc,
        AlphaNumUc,
        RomanLc,
        RomanUc,
        RussianLower,
        RussianUpper,
        Hex,
    }
}
