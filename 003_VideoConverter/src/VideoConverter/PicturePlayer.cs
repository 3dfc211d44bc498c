/*
 * A PictureBox whose moves and resizes wait for the lock shared through the FFMpeg CommonClass.
 */
using System.Windows.Forms;
 
 namespace VideoConverter{ 
public partial class PicturePlayer : PictureBox
{ 
 
public PicturePlayer()
{
}

protected override void SetBoundsCore(int x,int y,int width,int height,BoundsSpecified specified)
{
var lockObject = AssemConverter.Media.FFMpeg.CommonClass.pic_lock;
// Running the base bounds change inside the lock keeps it from overlapping other code holding
// pic_lock.
lock(lockObject) {
base.SetBoundsCore(x, y, width, height, specified);
}
}
}
 } 
