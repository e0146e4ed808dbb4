/*
 * Defines COM-visible enumerations, each tagged with a fixed Guid, that name integer constants for
 * text alignment, attribute modes, regeneration scope and selection-set modes. The types carry no
 * behavior and share no state.
 */
using System;
using System.Runtime.InteropServices;

namespace ZALDELIX
{
    /// <summary>
    /// The first six values match ZcHorizontalAlignment numerically; each value from 6 to 14 pairs
    /// a vertical row (top, middle, bottom) with a horizontal column.
    /// </summary>
    [Guid("EC9231B5-5A21-11E7-B72E-BC5FF42AC839")]
    public enum ZcAlignment
    {
        zcAlignmentLeft = 0,
        zcAlignmentCenter = 1,
        zcAlignmentRight = 2,
        zcAlignmentAligned = 3,
        zcAlignmentMiddle = 4,
        zcAlignmentFit = 5,
        /// <summary>
        /// Row-based values begin at 6, right after the last single-axis value, Fit = 5.
        /// </summary>
        zcAlignmentTopLeft = 6,
        zcAlignmentTopCenter = 7,
        zcAlignmentTopRight = 8,
        zcAlignmentMiddleLeft = 9,
        zcAlignmentMiddleCenter = 10,
        zcAlignmentMiddleRight = 11,
        zcAlignmentBottomLeft = 12,
        zcAlignmentBottomCenter = 13,
        zcAlignmentBottomRight = 14
    }
    
    /// <summary>
    /// Each nonzero value is a distinct power of two, so modes combine with bitwise OR: Invisible |
    /// Constant gives 3, and Normal, being 0, sets no bit.
    /// </summary>
    [Guid("EC92306F-5A21-11E7-B72E-BC5FF42AC839")]
    public enum ZcAttributeMode
    {
        zcAttributeModeNormal = 0,
        zcAttributeModeInvisible = 1,
        zcAttributeModeConstant = 2,
        zcAttributeModeVerify = 4,
        zcAttributeModePreset = 8,
        zcAttributeModeLockPosition = 16,
        zcAttributeModeMultipleLine = 32
    }
    
    [Guid("EC923025-5A21-11E7-B72E-BC5FF42AC839")]
    public enum ZcHorizontalAlignment
    {
        zcHorizontalAlignmentLeft = 0,
        zcHorizontalAlignmentCenter = 1,
        zcHorizontalAlignmentRight = 2,
        zcHorizontalAlignmentAligned = 3,
        zcHorizontalAlignmentMiddle = 4,
        zcHorizontalAlignmentFit = 5
    }
    
    [Guid("EC9231E2-5A21-11E7-B72E-BC5FF42AC839")]
    public enum ZcRegenType
    {
        zcActiveViewport = 0,
        zcAllViewports = 1
    }
    
    [Guid("EC9231E1-5A21-11E7-B72E-BC5FF42AC839")]
    public enum ZcSelect
    {
        zcSelectionSetWindow = 0,
        zcSelectionSetCrossing = 1,
        zcSelectionSetFence = 2,
        zcSelectionSetPrevious = 3,
        zcSelectionSetLast = 4,
        zcSelectionSetAll = 5,
        zcSelectionSetWindowPolygon = 6,
        zcSelectionSetCrossingPolygon = 7
    }
    
    [Guid("EC9230AE-5A21-11E7-B72E-BC5FF42AC839")]
    public enum ZcVerticalAlignment
    {
        zcVerticalAlignmentBaseline = 0,
        zcVerticalAlignmentBottom = 1,
        zcVerticalAlignmentMiddle = 2,
        zcVerticalAlignmentTop = 3
    }
}
