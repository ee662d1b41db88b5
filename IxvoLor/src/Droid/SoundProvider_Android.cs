/*
 * Plays a bundled asset through a fresh MediaPlayer and returns a task that completes only when
 * playback finishes; ClickSoundAsync plays click.mp3.
 */
using Android.Media;
using System.Threading.Tasks;
using Xamarin.Forms;

namespace IxvoLor.Droid
{
    public class SoundProvider_Android : ISoundProvider
    {
        public SoundProvider_Android()
        {
        }

        public Task PlaySoundAsync(string fileName)
        {
            var player = new MediaPlayer();
            var tcs = new TaskCompletionSource<bool>();
            var fd = Forms.Context.Assets.OpenFd(fileName);
            // Both handlers are attached before Prepare; Completion releases the player and then
            // completes the task.
            player.Prepared += (s, e) =>
            {
                player.Start();
            };
            player.Completion += (sender, e) => {
                player.Release();
                tcs.SetResult(true);
            };
            // The offset and length select the asset's bytes within the package file.
            player.SetDataSource(fd.FileDescriptor, fd.StartOffset, fd.Length);
            fd.Close();
            player.Prepare();
            return tcs.Task;
        }

        public Task ClickSoundAsync()
        {
            return PlaySoundAsync("click.mp3");
        }
    }
}
