using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace GDIRoutines
{
	public class GDIRoutines
	{
		//  Tests a rectangle in the buffer for any pixels that aren't
		//  transparent.  Returns false if it finds one.
		public static unsafe bool TestIfRectIsTransparent(
			Rectangle Rect,
			Bitmap b)
		{
			Rectangle bRect=new Rectangle(Point.Empty,
				b.Size);

			//  Intersect the rectangle in the buffer we're testing
			//  with the rectangle formed by the buffer's upper left
			//  corner and its size.  This is so we don't try to
			//  scan off the edge of the buffer in the next step.
			Rect.Intersect(bRect);

			//  If the empty rectangle is returned, it means you
			//  tried to test a rectangle that doesn't even overlap
			//  the buffer.  Let's assume that means you got what
			//  you wanted and it's clear.
			if (Rect.IsEmpty) return true;

			// Locking only the clipped rectangle means Scan0 points at its top-left pixel, not the
			// bitmap origin.
			BitmapData bd=b.LockBits(Rect,
				ImageLockMode.ReadOnly,
				PixelFormat.Format32bppPArgb);

			try
			{
				IntPtr Scan0=bd.Scan0;

				int* p=(int*)(void*)Scan0;

				for(int y=Rect.Top;
					y<Rect.Bottom;y++)
				{
					p=(int*)((byte*)(void*)Scan0+(y-Rect.Top)*bd.Stride);
					for(int x=Rect.Left;
						x<Rect.Right;x++)
					{
						// Any nonzero alpha byte counts as not transparent, even a value of 1.
						if ((*p&0xFF000000)>0) return false;
						p++;
					}
				}

				//  If we still haven't found a pixel that isn't
				//  transparent, congratulations, you've found what
				//  you're looking for.
				return true;
			}
			catch
			{
				throw;
			}
			finally
			{
				// UnlockBits runs on every exit, including the early returns inside the loops.
				if (bd!=null)
					b.UnlockBits(bd);
			}
		}

		//  This tests a bitmap to see if it uses the grey zone between
		//  total transparency and uttermost opacity.  This indicates that
		//  it uses alpha transparency rather than binary transparency,
		//  which means we'll need to create some lookup tables to
		//  simulate the alpha blending
		public static unsafe bool ImageUsesAlphaTransparency(
			Bitmap b,
			bool FullScan)
		{
			Rectangle bRect=new Rectangle(Point.Empty,
				b.Size);

			BitmapData bd=b.LockBits(bRect,
				ImageLockMode.ReadOnly,
				PixelFormat.Format32bppPArgb);

			try
			{
				IntPtr Scan0=bd.Scan0;
				int bLength=b.Width;
				int bHeight=b.Height;
				int* p=(int*)(void*)Scan0;

				// Pixel count assumes each row is exactly Width ints apart, which holds for the
				// 32bpp lock because its stride is Width*4 bytes; a 100x50 image gives 5000
				// pixels.
				int bSize=bLength*bHeight;
				for(int i=0;i<bSize;i++)
				{
					// In Format32bppPArgb the top byte of each int is alpha, so shifting by 24 and
					// masking gives 0 to 255.
					int alpha=(*p>>24)&0xFF;
					// Fully clear (0) and fully opaque (255) pixels are skipped, so only partial
					// alpha returns true; FullScan does not change this loop.
					if (alpha>0 && alpha<255)
					{
						return true;
					}
					p++;
				}

				//  If we make it all the way to this point, we didn't find
				//  any pixels with partial alpha, so no, we don't have
				//  alpha.
				return false;
			}
			catch
			{
				throw;
			}
			finally
			{
				if (bd!=null)
					b.UnlockBits(bd);
			}
		}
	}
}
