using System;
using DirectShowLib;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Drawing;

namespace Torvozo.WebCam
{
    public partial class DShowCapture
	{
		/// <summary>
		/// BufferCB runs on the graph's streaming thread, while CaptureBitmap runs on the caller's
		/// thread. m_WantOne and m_PictureReady hand a single frame between them.
		/// </summary>
		class Grabber: ISampleGrabberCB, IDisposable
		{
            private ISampleGrabber sampleGrabber;

			private ManualResetEvent m_PictureReady;
			private IntPtr m_ipBuffer = IntPtr.Zero;
			private bool m_WantOne = false;

			private int m_videoWidth;
			private int m_videoHeight;
			private int m_stride;

			public Grabber(ISampleGrabber sampleGrabber)
			{
                this.sampleGrabber = sampleGrabber;
                m_PictureReady = new ManualResetEvent(false);
			}

            public void SaveGrabberVideoSizeInfo()
            {
                AMMediaType mediaType = new AMMediaType();
                DsError.ThrowExceptionForHR(sampleGrabber.GetConnectedMediaType(mediaType));
                if ((mediaType.formatType != FormatType.VideoInfo) || (mediaType.formatPtr == IntPtr.Zero))
                {
                    throw new NotSupportedException("Unknown Grabber Media Format : " + DsToString.AMMediaTypeToString(mediaType));
                }

                // Grab the size info
                VideoInfoHeader videoInfoHeader = (VideoInfoHeader)Marshal.PtrToStructure(mediaType.formatPtr, typeof(VideoInfoHeader));

                m_videoWidth = videoInfoHeader.BmiHeader.Width;
                m_videoHeight = videoInfoHeader.BmiHeader.Height;
                // Bytes per row, padded to a multiple of four as in any DIB. For example, 640 wide
                // at 24 bits gives 640 * 3 = 1920, and 322 wide gives 966 padded to 968.
                m_stride = (m_videoWidth * videoInfoHeader.BmiHeader.BitCount + 31) / 32 * 4;

                DShowCapture.OnTrace("SaveGrabberVideoSizeInfo : Width={0} Height={1} BitCount={2} ImageSize={3} Compression={4}",
                    videoInfoHeader.BmiHeader.Width,
                    videoInfoHeader.BmiHeader.Height,
                    videoInfoHeader.BmiHeader.BitCount,
                    videoInfoHeader.BmiHeader.ImageSize,
                    videoInfoHeader.BmiHeader.Compression);

                DsUtils.FreeAMMediaType(mediaType);
                mediaType = null;
            }

			int ISampleGrabberCB.SampleCB( double SampleTime, IMediaSample pSample )
			{
				// Release the sample immediately, we don't use this callback
				Marshal.ReleaseComObject( pSample );
				return 0;
			}

			/// <summary>
			/// Only the first frame after a request is copied; all others are ignored.
			/// </summary>
			int ISampleGrabberCB.BufferCB( double sampleTime, IntPtr pBuffer, int bufferLen )
			{
				if (m_WantOne) 
				{
					m_WantOne = false;
					// Note m_ipBuffer, in C++ code, is just a pointer to the buffer
					// that is passed in.  That is not the case here.  In .NET, the
					// buffer is allocated, and marshalled.  Thus, in C++, the
					// call to CopyMemory was unnecessary (since aSampCB pointed
					// to the buffer [m_ipBuffer]).
					
					// In .NET (source & dest swapped, size modified)
					DShowCapture.CopyMemory( m_ipBuffer, pBuffer, bufferLen );
					m_PictureReady.Set();
				}
				return 0;
			}

			public Bitmap CaptureBitmap()
			{
                // Reset before requesting, so a Set left over from an earlier capture cannot
                // satisfy this wait.
                m_PictureReady.Reset();

                // For example, a stride of 1920 and a height of 480 give 921600 bytes.
                m_ipBuffer = Marshal.AllocCoTaskMem(Math.Abs(m_stride) * m_videoHeight);
				
				try 
				{
					// Raised only after the buffer exists, so BufferCB never copies to a zero
					// pointer.
					m_WantOne = true;

					// No frames arrive unless the preview is running, so the wait ends in this
					// exception.
					if (!m_PictureReady.WaitOne(9000, false)) 
					{
						throw new Exception("Timeout waiting to get picture");
					}

					// The bitmap is a copy of m_ipBuffer (see CopyOfBuffer), cloned again to be
					// returned. RGB DIB rows are stored bottom-up, and Rotate180FlipX amounts to a
					// vertical flip.
					using (Bitmap oBitmap = CopyOfBuffer())
					{
                        // In .NET, you do not get an upside down image
                        oBitmap.RotateFlip(RotateFlipType.Rotate180FlipX);
                        // Clone the image so it will exist after this method returns
                        return (new Bitmap(oBitmap));
                    }
				} 
				finally 
				{
					// Freed whether or not a frame arrived.
					Marshal.FreeCoTaskMem(m_ipBuffer);
					m_ipBuffer = IntPtr.Zero;
				}
			}

			/// <summary>
			/// The frame in m_ipBuffer as a 24-bit bitmap in memory of its own: one made over
			/// m_ipBuffer itself draws and copies as empty under Mono's GDI+ (libgdiplus).
			/// </summary>
			private Bitmap CopyOfBuffer()
			{
				Bitmap bitmap = new Bitmap(m_videoWidth, m_videoHeight, PixelFormat.Format24bppRgb);
				BitmapData data = bitmap.LockBits(new Rectangle(0, 0, m_videoWidth, m_videoHeight), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb);
				try
				{
					byte[] row = new byte[m_videoWidth * 3];
					for (int y = 0; y < m_videoHeight; y++)
					{
						Marshal.Copy(m_ipBuffer + y * m_stride, row, 0, row.Length);
						Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, row.Length);
					}
				}
				finally
				{
					bitmap.UnlockBits(data);
				}
				return bitmap;
			}

			public void Dispose()
			{
                if (m_PictureReady != null)
                {
                    m_PictureReady.Close();
                }
			}
		}
	}
}
