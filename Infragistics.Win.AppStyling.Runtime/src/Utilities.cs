/*
 * Static helpers that place a form against the edges or corners of the primary screen's working
 * area, plus one that strips the folder part from a path. The right and bottom positions are
 * computed by GetFormLeftWhenAlignedRight and GetFormTopWhenAlignedBottom, which subtract the
 * form's current size from the working area's far edge. The corner methods combine those results,
 * and the top and left methods use coordinate 0. The form's size must already be final before
 * calling, since it is read once.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.AppStyling;

using tab = Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for Utilities.
	/// </summary>
	class Utilities
	{
        #region Positioning Methods

            internal static void PositionFormAtRightScreenEdge( Form form )
            {
                form.Left = GetFormLeftWhenAlignedRight( form );
            }
        
            internal static void PositionFormAtBottomScreenEdge( Form form )
            {
                form.Top = GetFormTopWhenAlignedBottom( form );
            }
            
            internal static void PositionFormAtTopScreenEdge( Form form )
            {
                form.Top = 0;
            }
        
            internal static void PositionFormAtLeftScreenEdge( Form form )
            {
                form.Left = 0;
            }

            internal static void PositionFormAtBottomRightScreenEdge( Form form )
            {
                form.Location = new Point( GetFormLeftWhenAlignedRight( form ), GetFormTopWhenAlignedBottom( form ) );
            }
            
            internal static void PositionFormAtBottomLeftScreenEdge( Form form )
            {
                form.Location = new Point( 0, GetFormTopWhenAlignedBottom( form ) );
            }
            
            internal static void PositionFormAtTopRightScreenEdge( Form form )
            {
                form.Location = new Point( GetFormLeftWhenAlignedRight( form ), 0 );
            }
            
            internal static void PositionFormAtTopLeftScreenEdge( Form form )
            {
                form.Location = new Point( 0, 0 );
            }

            internal static int GetFormLeftWhenAlignedRight( Form form )
            {
                // With a working area whose Right is 1920 and a 400-pixel-wide form, Left becomes
                // 1520, so the form's right edge touches the working area's right edge.
                return Screen.PrimaryScreen.WorkingArea.Right - form.Width;
            }
            
            internal static int GetFormTopWhenAlignedBottom( Form form )
            {
                // Same idea vertically: a working area Bottom of 1040 and a 300-pixel-high form
                // gives Top 740.
                return Screen.PrimaryScreen.WorkingArea.Bottom - form.Height;
            }
        
        #endregion Positioning Methods

        #region File Methods
        
            /// <summary>
            /// A null path yields an empty string; otherwise everything after the last backslash is
            /// returned, e.g. "C:\\styles\\blue.isl" gives "blue.isl". Forward slashes are not
            /// treated as separators.
            /// </summary>
            internal static string FileNameFromFullPath( string fullPath )
            {
                if ( null == fullPath || 0 > fullPath.Length )
                {
                    return "";
                }
                
                int idxLastBackSlash = fullPath.LastIndexOf( "\\" );
                
                if ( 0 > idxLastBackSlash )
                {
                    // PathName w/out any slashes came in, so just return what came in.
                    return fullPath;
                }
                
                // A trailing backslash leaves nothing after it, so "C:\\styles\\" gives an empty
                // string.
                return fullPath.Substring( idxLastBackSlash + 1 );
            }

		#endregion File Methods
	}
}
