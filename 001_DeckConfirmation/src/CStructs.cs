/*
 * Two small value types pair related data. HolePosition holds integer x and y coordinates and
 * prints them as "x,y". TipColor pairs a ring MCvScalar with a core MCvScalar.
 */
using System;
using Emgu.CV.Structure;

namespace DeckConfirmation
{
	public struct HolePosition
	{
		private int xCoor;
		private int yCoor;

		public HolePosition(int x, int y)
		{
		xCoor=x;
		yCoor=y;
		}

		public int x{ get{ return xCoor;} set {xCoor = value;}}
		public int y{ get{ return yCoor;} set {yCoor = value;}}

		public override string ToString()
		{
			return String.Format("{0},{1}", xCoor, yCoor);
		}
	}

	public struct TipColor
	{
		private MCvScalar ringColor;
		private MCvScalar coreColor;

		public TipColor(MCvScalar x, MCvScalar y)
		{
			ringColor=x;
			coreColor=y;
		}

		public MCvScalar x{ get{ return ringColor;} set{ ringColor=value;}}
		public MCvScalar y{ get{ return coreColor;} set{ coreColor=value;}}

		public override string ToString()
		{
			// Only channels v0 to v2 of each scalar are printed, so any fourth channel is left out
			// of the text.
			return String.Format("({0},{1},{2}),  ({3},{4},{5})", ringColor.v0, ringColor.v1, ringColor.v2,
				coreColor.v0, coreColor.v1, coreColor.v2);
		}

	}
}
