/*
 * Validates a bound value by its text: empty text fails with the localized ZeroBall message, and
 * any other text passes.
 */
using System.Globalization;
using System.Windows.Controls;
using RedactoR.My.Resources;

namespace RedactoR
{
    public class BallValidationRule : ValidationRule
    {
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // Only the exact empty string fails, so whitespace such as " " passes.
            if (value.ToString() == "")
            {
                return new ValidationResult(false, transl.ZeroBall);
            }

            return new ValidationResult(true, null);
        }
    }
}
