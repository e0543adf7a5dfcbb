using System;
using System.Collections.Generic;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// Implementation of the GHS precedence rules that
	/// become useful when determining symbols for a product.
	/// </summary>
	public static class GhsPrecedenceRules
	{
		private const string c_RespiratorySensitization = "3.4a";
		private const string c_SkinSensitization = "3.4b";
		private const string c_SkinOrEyeIrritation = "3.3";

		/// <summary>
		/// Returns each symbol once, after removing an Exclamation overridden by Corrosive,
		/// respiratory Health or Skull.
		/// </summary>
		public static GhsHazardSymbolCollection SymbolsUN(GhsHazardCategoryCollection categories)
		{
			bool hasCorrosive = false;
			bool hasRespiratorySensitization = false;
			bool hadIrritation = false;
			bool hadSkinSensitization = false;

			Dictionary<string, int> symbolTotals = new Dictionary<string, int>();

			foreach (GhsHazardCategory category in categories)
			{
				foreach (GhsHazardSymbol symbol in category.Symbols)
				{
					// track the number of times each symbol appears.
					if (!String.IsNullOrEmpty(symbol.Name))
					{
						if (symbolTotals.ContainsKey(symbol.Name))
						{
							symbolTotals[symbol.Name] = symbolTotals[symbol.Name] + 1;
						}
						else
						{
							symbolTotals[symbol.Name] = 1;
						}
					}

					// Exclamation Mark for skin and eye irritation = Shall not appear on a label where...
					// [Corrosive] the corrosion symbol appears.
					if (symbol.Name == "Corrosive")
					{
						// Remove an exclamation mark already counted for skin or eye irritation.
						if (symbolTotals.ContainsKey("Exclamation"))
						{
							if (hadIrritation)
							{
								// Clearing the flag stops a second Corrosive from removing the
								// same Exclamation twice.
								symbolTotals["Exclamation"] = symbolTotals["Exclamation"] - 1;
								hadIrritation = false;
							}
						}
						hasCorrosive = true;
						continue;
					}

					// Exclamation Mark for skin sensitization = Shall not appear on a label where...
					// [Health] respiratory_sensitization (category 1)
					if (symbol.Name == "Health")
					{
						// A Health symbol from any other class is still counted but overrides
						// nothing.
						if (category.Class.Code != c_RespiratorySensitization)
							continue;

						// Remove an exclamation mark already counted for skin sensitization or irritation.
						if (symbolTotals.ContainsKey("Exclamation"))
						{
							// One respiratory Health symbol cancels only one Exclamation, taking
							// skin sensitization before irritation.
							if (hadSkinSensitization)
							{
								symbolTotals["Exclamation"] = symbolTotals["Exclamation"] - 1;
								hadSkinSensitization = false;
							}
							else if (hadIrritation)
							{
								symbolTotals["Exclamation"] = symbolTotals["Exclamation"] - 1;
								hadIrritation = false;
							}
						}
						hasRespiratorySensitization = true;
						continue;
					}

					// [Exclamation] skin or eye irritation, or skin sensitization: drop it if the
					// overriding symbol has already been seen, otherwise remember it.
					if (symbol.Name == "Exclamation")
					{
						if (category.Class.Code == c_SkinOrEyeIrritation)
						{
							if (hasCorrosive || hasRespiratorySensitization)
							{
								// This symbol was already counted above, so subtracting one
								// cancels it. For example, Corrosive first, then an irritation
								// Exclamation, takes the count from 1 to 0.
								symbolTotals["Exclamation"] = symbolTotals["Exclamation"] - 1;
							}
							else
							{
								hadIrritation = true;
							}
						}
						else if (category.Class.Code == c_SkinSensitization)
						{
							if (hasRespiratorySensitization)
							{
								symbolTotals["Exclamation"] = symbolTotals["Exclamation"] - 1;
							}
							else
							{
								hadSkinSensitization = true;
							}
						}
						continue;
					}
				}
			}

			// Exclamation Mark shall not appear on a label where the skull and crossbones appears.
			if (symbolTotals.ContainsKey("Skull") && symbolTotals.ContainsKey("Exclamation"))
			{
				// Skull drops every Exclamation, whatever class it came from. Because this runs
				// after the loop, the order of categories does not matter here.
				symbolTotals.Remove("Exclamation");
			}
			// end Exclamation Mark

			// Now that we've finished checking decided totals, put it together.
			GhsHazardSymbolCollection withPrecendenceRules = new GhsHazardSymbolCollection();
			GhsHazardSymbol symbolInstance;

			foreach (var symbolBinding in symbolTotals)
			{
				// A count can fall to zero after the decrements above, and such a symbol is left
				// off the label.
				if (symbolBinding.Value == 0)
					continue;

				// Each name is added once, taken from the first category that has it, however high
				// its count.
				foreach (GhsHazardCategory category in categories)
				{
					symbolInstance = null;

					foreach (GhsHazardSymbol symbol in category.Symbols)
					{
						if (symbol.Name == symbolBinding.Key)
						{
							symbolInstance = symbol;
							break;
						}
					}

					if (symbolInstance != null)
					{
						withPrecendenceRules.Add(symbolInstance);
						break;
					}
				}
			}

			return withPrecendenceRules;
		}
	}
}
