/*
 * Pairs a rotation angle in double precision with a flag for expanding the output.
 */
namespace App.Metadata;

internal interface IRotationSettings
{
	bool Expand { get; set; }

	double Angle { get; set; }
}
