	/*
	 * Draws module icons around the centre of an off-screen bitmap, in a wheel split into equal
	 * sectors by spokes, and lets the wheel be rotated. Init builds one part per module and keeps
	 * the sector count in the list's Capacity. Redraw draws into temp_bmp, shows it on the form's
	 * thread and then clears it. Scroll changes the shared angle Rot and redraws.
	 */
	using System;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Linq;
	using System.Collections.Generic;
	using System.Numerics;
	using BHFormData;
	using BHModuleData;
	using PABCSystem;

namespace BHFormData_implementation______
{
	public sealed class ModuleScrollWheelPart
	{
		internal BHModule m;
		public void bt()
		{
		}
		protected internal /* constructor in PascalABC */ ModuleScrollWheelPart() => bt();
		
		internal /* constructor in PascalABC */ ModuleScrollWheelPart(BHModule m)
		{
			bt();
			this.m = m;
		}
	}

	public static class ModuleScrollWheel
	{
		internal static List<ModuleScrollWheelPart> Parts = new List<ModuleScrollWheelPart>();
		internal static double Rot = 0.0;
		internal const int Rad = 350;
		internal const int IconSz = 100;
		public static void ce()
		{
		}
		internal static void Init()
		{
			Parts.Clear();
			Parts.AddRange(from a in BHModule.Modules select new ModuleScrollWheelPart(a));
			// Capacity serves as the sector count: at least 3, and always one more than the number
			// of parts, so one sector stays empty.
			int n = PABCSystem.PABCSystem.Max(3, Parts.Count + 1);
			if (!(Parts.Capacity == n))
				Parts.Capacity = n;
		}
		
		internal static void Redraw()
		{
			var angle = Math.PI / Parts.Capacity;
			var a = PABCSystem.PABCSystem.Sin(angle);
			// This is the radius of a circle that touches both spokes and the rim. With Capacity 4
			// it is about 145, and the circle's centre (ord) is about 205 from the middle.
			var ird = Rad*a/(1+a);
			var ord = Rad-ird;
			// This is the side of a square inside that circle, so the icon stays within its
			// sector.
			var imgsz=ird*PABCSystem.PABCSystem.Sqrt(2);
			var imgdd=imgsz/2;
			var cntX = BHFormData_implementation______.temp_bmp.Width/2;
			var cntY = BHFormData_implementation______.temp_bmp.Height/2;
			BHFormData_implementation______.Pen.Color=Color.Black;
			BHFormData_implementation______.Pen.Width=3;
			int i;
			var _1 = Parts.Capacity - 1;
			i = 0;
			var angle1 = Rot - angle;
			if (i <= _1)
			{
				while (true)
				{
					BHFormData_implementation______.gr.DrawLine(BHFormData_implementation______.Pen,(float)cntX,(float)cntY,(float)(cntX+Rad*PABCSystem.PABCSystem.Sin(angle1)),(float)(cntY-Rad*PABCSystem.PABCSystem.Cos(angle1)));
					// Each sector is crossed in two half steps: the spoke is drawn at its edge and
					// the icon at its middle.
					angle1+=angle;
					if (i<Parts.Count)
						BHFormData_implementation______.gr.DrawImage(Parts[i].m.Icon, (float)(cntX+ord*PABCSystem.PABCSystem.Sin(angle1)-imgdd), (float)(cntY-ord*PABCSystem.PABCSystem.Cos(angle1)-imgdd), (float)imgsz, (float)imgsz);
					angle1+=angle;
					if (i >= _1)
						break;
					i++;
				}
			}
			// Invoke waits for the copy to finish, so the clear below cannot wipe the bitmap
			// before it is shown.
			BHForm.f.Invoke(new Action(PresentFrame));
			BHFormData_implementation______.Brush.Color=BHFormData_implementation______.TraspColor;
			BHFormData_implementation______.gr.FillRectangle(BHFormData_implementation______.Brush,0,0, BHFormData_implementation______.temp_bmp.Width, BHFormData_implementation______.temp_bmp.Height);
		}
		
		internal static void Scroll(int i)
		{
			// 150 units turn the wheel one radian, and Rot is kept within plus or minus two pi.
			Rot += i / 150.0;
			if (Rot > 2*Math.PI) Rot -= 2*Math.PI;
			if (Rot < -2*Math.PI) Rot -= -2*Math.PI;
			Redraw();
		}

		internal static List<ModuleScrollWheelPart> PartList
		{
			get
			{
				return Parts;
			}
			set
			{
				Parts = value;
			}
		}

		internal static ModuleScrollWheelPart CreatePart(BHModule a)
		{
			return new ModuleScrollWheelPart(a);
		}

		internal static List<ModuleScrollWheelPart> PartItems
		{
			get
			{
				return Parts;
			}
			set
			{
				Parts = value;
			}
		}

		internal static void PresentFrame()
		{
			BHFormData_implementation______.fgr.DrawImage(BHFormData_implementation______.temp_bmp, 0, 0);
		}
	}
}
