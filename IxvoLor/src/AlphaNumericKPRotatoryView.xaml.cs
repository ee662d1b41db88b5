/*
 * Builds an on-screen keyboard in keyboardGrid whose layout depends on two settings: the face
 * (letters, or numbers and symbols) and the orientation. Each combination has its own key array
 * and column-by-row size. Changing ActualFace or Orientation rebuilds the grid through
 * CreateKeyboard, which sizes equal star rows and columns and passes the keys to PopulateGrid. The
 * mode and case keys created there flip those properties from their Clicked handlers. Ordinary
 * keys come from a pool of reused buttons and send their text to AddCharCommand or
 * DeleteCharCommand on the BindingContext, after which SetKeyboardLettersCase re-cases the letter
 * keys to CurrentLetterCase.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using static Xamarin.Forms.DependencyService;

namespace IxvoLor
{

	public partial class AlphaNumericKPRotatoryView : ContentView
	{


		/// <summary>
		/// Holds the labels of the mode-switch and case-toggle keys; the static label fields are
		/// set before this instance initializer runs, so the entries are filled.
		/// </summary>
		public List<string> boldChars = new List<string>() { changeA, changeN, lowerCase, upperCase };
		/// <summary>
		/// Item1 is the column count and Item2 the row count; 5 by 6 gives 30 cells, matching the
		/// 30 entries of each landscape array.
		/// </summary>
		private Tuple<int, int> alphaDimenssion = new Tuple<int,int>(5, 6);
		private string[] alphaKeyPadLetters = new string[] { "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "CLR", "SPC", "DEL", changeN };
		private Tuple<int, int> numericDimenssion = new Tuple<int, int>(5, 6);
		private string[] numericKeyPadLetters = new string[] { "&", "1", "2", "3", "+", ",", "4", "5", "6", "-", "!", "7", "8", "9", "*", "@", "=", "0", ".", "/", "?", "#", ":", "_", "$","CLR", "SPC", "DEL", lowerCase, changeA };

		/// <summary>
		/// 8 by 4 gives 32 cells for the 32 entries below, where EXPAND takes a cell but adds no
		/// key of its own.
		/// </summary>
		private Tuple<int, int> alphaDimenssionPort = new Tuple<int, int>(8, 4);
		private string[] alphaKeyPadLettersPort = new string[] { "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "DEL", "SPC", "EXPAND", "CLR", lowerCase,changeN };
		/// <summary>
		/// 7 by 4 gives 28 cells, matching the 28 entries of the portrait numeric array.
		/// </summary>
		private Tuple<int, int> numericDimenssionPort = new Tuple<int, int>(7, 4);
		private string[] numericKeyPadLettersPort = new string[] {
			  "&", "$", "1", "2", "3", "+", ".",
			  "!", "=","4", "5", "6", "-", ":",
			  "?", "#","7", "8", "9", "*", "_","CLR", "SPC", "DEL",
			  "0", "/", "@",changeA };

		/// <summary>
		/// A different value rebuilds the keyboard with the new orientation passed explicitly,
		/// because the backing field is only stored afterwards.
		/// </summary>
		public Orientation Orientation { get { return _orientation; } set { if (_orientation != value) {CreateKeyboard(ActualFace, value); } _orientation = value; } }
		private Orientation _orientation;

		private KeyboardFace _actualFace = KeyboardFace.Alpha;
		public KeyboardFace ActualFace { get { return _actualFace; } set { if (_actualFace!= value){CreateKeyboard(value, Orientation);} _actualFace = value;  } }
		private LetterCase _currentLetterCase = LetterCase.Uppercase;
		/// <summary>
		/// Unlike the other two setters, this one does not rebuild the grid; it only re-cases the
		/// existing keys.
		/// </summary>
		public LetterCase CurrentLetterCase { get { return _currentLetterCase; } set { if (_currentLetterCase != value){ SetKeyboardLettersCase(); } _currentLetterCase = value; } }

		/// <summary>
		/// These labels double as key identifiers: PopulateGrid and SetKeyboardLettersCase compare
		/// key text against them to choose styles and handlers.
		/// </summary>
		static string upperCase ="↑"; static string lowerCase = "↓"; static string changeA ="Abc."; static string changeN="1+*";
		public List<Button> BufferButtons { get; private set; }
		public AlphaNumericKPRotatoryView ()
		{
			InitializeComponent ();



			var ButtonCommonStyle = new Style(typeof(Button))
			{
				Setters ={new Setter { Property = Button.FontSizeProperty,  Value = DependencyService.Get<IFontSize>().GetSmallSize() },
				new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#7e7e7e") },
				new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7")},
				new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("#f7f7f7")},
				new Setter { Property = Button.BorderWidthProperty, Value = 1 },
				new Setter { Property = Button.BorderRadiusProperty, Value = 4 } }
			};

			var ButtonStyle = new Style(typeof(Button))
			{
				Setters ={new Setter { Property = Button.FontSizeProperty,  Value = DependencyService.Get<IFontSize>().GetSmallSize() },
				new Setter { Property = Button.TextColorProperty, Value = Color.Black },
				new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7")},
				new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("#f7f7f7")},
				new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Italic},
				new Setter { Property = Button.BorderWidthProperty, Value = 1 },
				new Setter { Property = Button.BorderRadiusProperty, Value = 1 } }
			};

			var ButtonStylePlus = new Style(typeof(Button))
			{
				Setters ={new Setter { Property = Button.FontSizeProperty,  Value = DependencyService.Get<IFontSize>().GetPlusSize() },
				new Setter { Property = Button.TextColorProperty, Value = Color.Black },
				new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7")},
				new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("#f7f7f7")},
				new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Italic},
				new Setter { Property = Button.BorderWidthProperty, Value = 1 },
				new Setter { Property = Button.BorderRadiusProperty, Value = 1 } }
			};

			Resources = new ResourceDictionary();
			Resources.Add("ButtonStyle", ButtonCommonStyle);
			Resources.Add("ButtonStyleSmall", ButtonStyle);
			Resources.Add("ButtonStylePlus", ButtonStylePlus);
			// Pool of 32 buttons, one per cell index of the largest layout (8 by 4); PopulateGrid
			// reuses BufferButtons[j] for the ordinary key at index j instead of creating a new
			// one on each rebuild.
			BufferButtons = Enumerable.Range(0, 32).Select(x => new Button { Style = (Style)Resources["ButtonStyle"] }).ToList();
			CreateKeyboard(ActualFace, Orientation);
		
		}

		/// <summary>
		/// Clears rows, columns and children first, so a rebuild never stacks onto the previous
		/// layout.
		/// </summary>
		private void CreateKeyboard(KeyboardFace face, Orientation orientation)
		{
			keyboardGrid.RowDefinitions.Clear();
			keyboardGrid.ColumnDefinitions.Clear();
			keyboardGrid.Children.Clear();
			var actualChars = GetCharacters(face, orientation);
			var dim = GetDimmensions(face, orientation);
			for(var i = 0; i < dim.Item2; i ++)
			{
				keyboardGrid.RowDefinitions.Add(new RowDefinition { Height = new GridLength(1, GridUnitType.Star) });
			}
			for(var i = 0; i < dim.Item1; i ++)
			{
				keyboardGrid.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(1, GridUnitType.Star) });
			}
			PopulateGrid(actualChars, dim);

		}

		public void PopulateGrid(string[] characters, Tuple<int,int> dim)
		{


			// Walks every cell in row-major order; with 8 columns, index 27 gives col 3, row 3.
			// The key array must hold at least columns times rows entries.
			for (var j = 0; j < dim.Item1 * dim.Item2; j++)
			{
				var char_ = characters[j];
				var col = j % dim.Item1;
				var row = j / dim.Item1;

				Button btn;



				// EXPAND widens the previously added key by one column instead of adding a key; in
				// the portrait letters layout, SPC at index 27 therefore spans columns 3 and 4,
				// and CLR lands in column 5.
				if (char_ == "EXPAND")
				{
					var lastUI = (Button)keyboardGrid.Children.Last();
					Grid.SetColumnSpan(lastUI, Grid.GetColumnSpan(lastUI) + 1);
					continue;
				}
				else if(char_ == changeA || char_ == changeN)
				{
					// Mode and case keys are new buttons on each rebuild, wired to click handlers
					// rather than to commands.
					btn = new Button { Style = (Style)Resources["ButtonStyleSmall"] };
					btn.Clicked += ChangeKeyBoard;
				}
				else if( char_ == upperCase || char_ == lowerCase)
				{
					btn = new Button { Style = (Style)Resources["ButtonStylePlus"] };
					btn.Clicked += ChangeLettersCase;
				}

				else
				{
					btn = BufferButtons[j];
					if (char_ == "DEL" || char_== "CLR")
					{
						// The binding source is the BindingContext value at the moment the grid is
						// populated; DEL and CLR both go to DeleteCharCommand and are told apart
						// by the parameter set below.
						btn.SetBinding(Button.CommandProperty, new Binding
						{
							Source = BindingContext,
							Path = "DeleteCharCommand"
						});

					}
					else
					{
						btn.SetBinding(Button.CommandProperty, new Binding
						{
							Source = BindingContext,
							Path = "AddCharCommand"
						});
					}
					// The parameter is the key label itself, except SPC, which sends a single
					// space.
					btn.SetValue(Button.CommandParameterProperty, (char_ == "SPC" ?" ":char_));
				}
				btn.Text = char_;


				keyboardGrid.Children.Add(btn, col, row);
			}
			// Applies the current letter case to the keys just placed.
			SetKeyboardLettersCase();
		}
		public void SetKeyboardLettersCase()
		{
				// The work is queued to the UI thread through Device.BeginInvokeOnMainThread, so
				// any exception raised inside surfaces there rather than to the caller.
				Device.BeginInvokeOnMainThread(() =>{
					try
					{
						foreach (var grid in keyboardGrid.Children)
							{
								var btn = (Button)grid;
								var text = btn.Text;
								if(text == null)
								{
									continue;
								}
								else if(text.Length == 1 && char.IsLetter(text[0]))
								{
									// Only single-character letter keys are re-cased, so DEL, CLR,
									// SPC, digits and symbols keep their text; the parameter is
									// reset so that a key shown as "a" also sends "a".
									btn.Text = (CurrentLetterCase == LetterCase.Lowercase) ? text.ToLower() : text.ToUpper();
									btn.SetValue(Button.CommandParameterProperty, btn.Text);
								}
								else if(text == upperCase || text == lowerCase)
								{
									// The toggle shows the case it will switch to: the upperCase
									// arrow while letters are lower, the lowerCase arrow
									// otherwise.
									btn.Text = (CurrentLetterCase == LetterCase.Lowercase) ? upperCase : lowerCase;
								}
									
							}
					}
					catch (InvalidCastException)
					{
						// Any non-Button child makes the cast fail, and that failure is rethrown
						// as a general Exception with this message.
						throw new Exception("Keyboard grid must only have buttons view as children");
					}
				});
		}
		private string[] GetCharacters(KeyboardFace face, Orientation orientation)
		{
			// Lanscape selects the 5-column arrays; any other orientation value falls through to
			// the portrait arrays.
			if(orientation == Orientation.Lanscape)
			{
				return (face == KeyboardFace.Alpha) ? alphaKeyPadLetters : numericKeyPadLetters;
			}
			else
			{
				return (face == KeyboardFace.Alpha) ? alphaKeyPadLettersPort : numericKeyPadLettersPort;
			}
		}
		private Tuple<int,int> GetDimmensions(KeyboardFace face, Orientation orientation)
		{
			if(orientation == Orientation.Lanscape)
			{
				return (face == KeyboardFace.Alpha) ? alphaDimenssion : numericDimenssion;
			}
			return face == KeyboardFace.Alpha ? alphaDimenssionPort : numericDimenssionPort;
		}

		/// <summary>
		/// Toggles the face; the setter rebuilds the grid, which replaces this button as well.
		/// </summary>
		private void ChangeKeyBoard(object sender, EventArgs args)
		{
			switch (ActualFace)
			{
				case KeyboardFace.Alpha:
					ActualFace = KeyboardFace.Numeric;
					break;
				case KeyboardFace.Numeric:
					ActualFace = KeyboardFace.Alpha;
					break;
			}

		}

		/// <summary>
		/// Flips between the two cases; any value other than Lowercase is treated as upper and
		/// becomes Lowercase.
		/// </summary>
		private void ChangeLettersCase(object sender, EventArgs args)
		{
			if(CurrentLetterCase == LetterCase.Lowercase)
			{
				CurrentLetterCase = LetterCase.Uppercase;
			}
			else
			{
				CurrentLetterCase = LetterCase.Lowercase;
			}
		}
	}
}
