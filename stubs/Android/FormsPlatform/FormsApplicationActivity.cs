// Stands for Xamarin.Forms' Android FormsApplicationActivity: the activity that hosts a Forms
// Application. LoadApplication makes it Application.Current, and so does the activity's coming back
// to the front (another activity's application may have been current); the activity's start,
// restart and stop tell the application (OnStart, OnResume, OnSleep).
using System;
using Android.App;

namespace Xamarin.Forms.Platform.Android
{
    public class FormsApplicationActivity : Activity
    {
        Application _application;
        bool _started;

        protected void LoadApplication(Application application)
        {
            _application = application ?? throw new ArgumentNullException(nameof(application));
            Application.SetCurrentApplication(application);
        }

        protected override void OnStart()
        {
            base.OnStart();
            if (_application == null)
            {
                return;
            }
            Application.SetCurrentApplication(_application);
            if (_started)
            {
                _application.SendResume();
            }
            else
            {
                _application.SendStart();
            }
            _started = true;
        }

        protected override void OnStop()
        {
            base.OnStop();
            _application?.SendSleep();
        }
    }
}
