/*
 * Field rule types used by ScreenWizardHelper: each holds a required flag and decides whether a
 * value is valid and whether it counts as null. Every subclass casts or converts the incoming
 * object, so a value of the wrong runtime type throws inside isValid or isNull instead of
 * returning false.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    public abstract class ScreenWizardLogic
    {
        /// <summary>
        /// Read by ScreenWizardHelper to decide whether the field must be present (add) or must not
        /// be nullified (edit).
        /// </summary>
        public bool required;
        public abstract bool isValid(Object d);
        public abstract bool isNull(Object x);
    }

    public class TextLogic : ScreenWizardLogic
    {
        public int maxChars = 2147000000;

        public override bool isNull(Object x)
        {
            var val = (String)x;
            return (val == null || val.Equals(""));
        }

        public override bool isValid(Object text)
        {
            // A maxChars below 1 is written back to the default on the first call, so the rule
            // changes its own state.
            if (maxChars < 1)
                maxChars = 2147000000;
            // A null value throws NullReferenceException here instead of returning false.
            return ((String)text).Length <= maxChars;
        }
    }

    public class DateLogic : ScreenWizardLogic
    {
        public override bool isNull(Object x)
        {
            var val = (String)x;
            return (val == null || val.Equals(""));
        }

        public override bool isValid(Object text)
        {
            // Any value is accepted, and no cast is done.
            return true;
        }
    }

    public class CheckboxLogic : ScreenWizardLogic
    {
        public override bool isNull(Object x)
        {
            var val = (String)x;
            return (val == null || val.Equals(""));
        }

        public override bool isValid(Object text)
        {
            var val = (string)text;
            // Exactly "N" or "Y", case-sensitive, so "y" fails.
            return val.Equals("N") || val.Equals("Y");
        }
    }

    public class IntLogic : ScreenWizardLogic
    {
        public long max = Int32.MaxValue - 1;
        public long min = 0;

        public override bool isValid(Object num)
        {
            // Unboxing needs a boxed long: a boxed int throws InvalidCastException. The default
            // range is 0 to 2147483646.
            long val = (long)num;
            return val <= max && val >= min;
        }

        public override bool isNull(Object x)
        {
            // Always false, so a required IntLogic field can never trip the nullify check.
            return false;
        }
    }

    public class FloatLogic : ScreenWizardLogic
    {
        public double max = Int32.MaxValue - 1;
        public double min = 0;

        public override bool isValid(Object num)
        {
            // Going through ToString accepts any numeric or string value. double.Parse uses the
            // current culture, so "1,5" and "1.5" can parse differently.
            double val = double.Parse(num.ToString());
            return val <= max && val >= min;
        }

        public override bool isNull(Object x)
        {
            return false;
        }
    }
}
