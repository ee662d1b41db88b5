/*
 * Shows a row of step buttons for an activation flow and handles Home and Back navigation from its
 * header. Steps starts with two entries, and AddPortInSection swaps in a three-entry list. The
 * grid changes only when BuildStepsControl runs, so call it after any change to Steps.
 * BuildStepsControl rebuilds one column and one button per step and highlights the step passed in.
 * Home and Back both work through the shared App.Initializer.MainNavigation stack and replace
 * Application.Current.MainPage.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public partial class ActivationHeaderView : ContentView
    {
        public IEnumerable<ActivationStep> Steps { get; set; }

        public ActivationHeaderView()
        {
            InitializeComponent();

            // Font sizes come from the platform IFontSize service and are stored under keys,
            // alongside a fixed margin.
            Resources = new ResourceDictionary();
            Resources.Add("SmallFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("CustomMargin", new Thickness(10, 5, 10, 5));

            Steps = new List<ActivationStep>()
            {
                new ActivationStep(EActivationStep.GeneralInfo, "Activation info"),
                new ActivationStep(EActivationStep.ReviewInfo, "Review info")
            };
        }
      
        /// <summary>
        /// Only Steps is replaced here, and the visible buttons stay as they were until
        /// BuildStepsControl is called again.
        /// </summary>
        public void AddPortInSection()
        {
            Steps = new List<ActivationStep>()
            {
                new ActivationStep(EActivationStep.GeneralInfo, "Activation info"),
                new ActivationStep(EActivationStep.PortInInfo, "PortIn info"),
                new ActivationStep(EActivationStep.ReviewInfo, "Review info")
            };
        }

        public void BuildStepsControl(EActivationStep actual)
        {
            // Clearing first lets this method run many times without adding extra columns or
            // buttons.
            stepsGrid.ColumnDefinitions.Clear();
            stepsGrid.Children.Clear();

            foreach (var step in Steps)
            {
                // Every column gets the same star weight, so the width is split evenly. With 3
                // steps, 100 / 3 is integer division and gives 33 for each column, which still
                // yields equal thirds.
                stepsGrid.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(100 / Steps.Count(), GridUnitType.Star) });
            }
            var i = 0;
            foreach (var step in Steps)
            {
                Button button = new Button
                {
                    Text = step.Title,
                    Margin = new Thickness(8, 1, 8, 1),
                    VerticalOptions = LayoutOptions.Center,
                    HorizontalOptions = LayoutOptions.FillAndExpand,
                    FontSize = DependencyService.Get<IFontSize>().GetSmallSize(),
                    BackgroundColor =  (step.Step == actual) ? Color.FromHex("#2c3d50") : Color.White,
                    TextColor = (step.Step == actual) ? Color.White : Color.FromHex("#2c3d50"),
                    BorderColor = Color.FromHex("#2c3d50"),
                    BorderWidth = 1,
                    BorderRadius = 10
                };

                // The button goes in column i of row 0, so buttons follow the order of Steps from
                // left to right.
                stepsGrid.Children.Add(button, i, 0);

                i++;
            }
        }

        void OnHomeClicked(object sender, EventArgs args)
        {
            // Clearing the stack means Back does nothing after Home until new pages are pushed.
            App.Initializer.MainNavigation.Clear();

            Application.Current.MainPage = new HomePage();
        }

        void OnBackClicked(object sender, EventArgs args)
        {
            // When the stack is empty, Back is ignored and the current page stays.
            if( App.Initializer.MainNavigation.Count == 0)
            {
                return;
            }

            // One entry is removed, and the page now on top of the stack becomes the main page.
            App.Initializer.MainNavigation.PopTimeout();
            Application.Current.MainPage = App.Initializer.MainNavigation.Peek();
        }
    }
}
