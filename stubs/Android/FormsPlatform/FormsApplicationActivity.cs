// Stands for Xamarin.Forms' Android FormsApplicationActivity: the activity that hosts a Forms
// Application. LoadApplication makes it Application.Current, and so does the activity's coming back
// to the front (another activity's application may have been current); the activity's start,
// restart and stop tell the application (OnStart, OnResume, OnSleep). A new main page drops the modal
// pages shown over the old one, as the new platform Android makes for it does.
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
            _application.PropertyChanged += OnApplicationPropertyChanged;
        }

        /// <summary>
        /// A new main page gets a new platform, as on Android: the modal pages over the old one go.
        /// </summary>
        void OnApplicationPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs args)
        {
            if (args.PropertyName == nameof(Application.MainPage))
            {
                while (_application.NavigationProxy.ModalStack.Count > 0)
                {
                    _application.NavigationProxy.PopModalAsync(false);
                }
            }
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
