/*
 * Orders ImGearPoint values passed as objects by X ascending, then by Y when X ties; returns 0
 * only when both coordinates match.
 */
using System;
using ImageGear.Core;
using System.Collections;

namespace ImageGear.ART.Forms.Processors.Helpers
{
	class PointComparer : IComparer
	{
		int IComparer.Compare(Object x, Object y)
		{
			ImGearPoint pointX=(ImGearPoint)x;
			ImGearPoint pointY=(ImGearPoint)y;
			if(pointX.X<pointY.X)
			{
				return -1; 
			}
			else if(pointX.X>pointY.X)
			{
				return 1;
			}
			else if(pointX.Y<pointY.Y)
			{
				return -1;
			}
			else if(pointX.Y>pointY.Y)
			{
				return 1;
			}
			return 0;
		}
	}

}
