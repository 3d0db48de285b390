/*
 * Bit flags for message factory output options. Each value is a distinct power of two, so the
 * options combine with bitwise OR and are tested with AND.
 */
using System;
using System.Text.RegularExpressions;

using Regex = System.Text.RegularExpressions.Regex;
using Capture = System.Text.RegularExpressions.Capture;

using Dravonix.Symphonia3.Definition.SyntaxRules;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.DynamicData;
using Dravonix.Symphonia3.Exceptions;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.TriggerCounts;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.ReturnCodes;

namespace Dravonix.Symphonia3.Definition
{
    /// <summary>
    /// Because of [Flags], a value of 5 prints from ToString as both
    /// OutputDefaultValuesForOptionalFields and
    /// IgnoreDefaultValuesCountingFieldsValidationEquationsOnOutput.
    /// </summary>
    [Flags]
    internal enum MessageFactoryFlags
    {
        /// <summary>
        /// Zero, so a HasFlag(None) test is always true; check for None by equality.
        /// </summary>
        None = 0x0,
        OutputDefaultValuesForOptionalFields = 0x1,
        SyntaxRulesSetRequiredFlagOnOutput = 0x2,
        IgnoreDefaultValuesCountingFieldsValidationEquationsOnOutput = 0x4
    }
}
