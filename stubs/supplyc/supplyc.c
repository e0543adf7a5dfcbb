/*
 * Stand-in for the printer vendor's native supply-decoding library (supplyc.dll), which is not
 * to be had here. Plain C, built per machine by TallaNia.vbproj into bin/libsupplyc.so and
 * mapped by dllmap (TallaNia.exe.config). Only the exports that TallaNia and printlib call.
 *
 * It decodes a 20-digit supply-information (SI) string in a layout of its own:
 *   0-1 format   2-3 material   4-5 colour   6-7 secondary colour (0 none)
 *   8 roll width inches   9-10 roll width sixteenths   11-13 roll length feet
 *   14 flags: 1 continuous, 2 slit (XPress Peel), 4 battery shock warning
 *   15 + 16-17 continuous: stripe width inches + sixteenths; else label length inches + sixteenths
 *   18-19 non-continuous: gap width in sixteenths
 * A string that is not in this layout decodes to no supply: every field 0, format Undefined,
 * driver "Not Supported". Strings are returned in fresh malloc'd copies.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static const char *formats[] = {
    "Undefined", "Continuous Solid", "Continuous Striped", "Blackmark Sensed",
    "Advertencia With Symbol", "Avertissement With Symbol", "Aviso", "Blank Circle",
    "Blank Oval", "Blank Rectangle", "Blank Paper Rectangle", "Danger Black Red",
    "Danger With Symbol", "Danger With Symbol And Lines", "NFPA Diamond", "Notice", "Peligro",
    "Peligro With Symbol", "RTK Color Bar", "RTK Color Bar Bilingual", "Warning Blue",
    "Warning Green", "Warning Orange", "Warning Red", "Warning Yellow", "Warning With Symbol",
    "Warning With Symbol And Lines", "Blackmark DuraTag Lockout Tagout", "Caution", "Pericol",
    "Atentie", "Striped 30 Percent Orange", "Notched Perforated Punched",
    "Warning With Symbols And Lines Blue", "Warning With Symbols And Lines Yellow",
    "Danger With Symbols And Lines Yellow", "RTK Color Bar Reactivity",
    "Notched 2x Perforated Punched", "Temperature Indicating 1 Hole",
    "Temperature Indicating 2 Hole", "Temperature Indicating 3 Hole",
    "Temperature Indicating 4 Hole", "Temperature Indicating 5 Hole"};
static const char *materials[] = {
    "Undefined", "Premium Vinyl", "Extended Life Vinyl", "High Tack Clear Silver White",
    "Ultra Aggressive Adhesive Color Vinyl", "Shrink Tube", "DuraChem", "Reflective Vinyl",
    "UL969 Compliant Poly", "Oily Surface", "Electrostatic Discharge", "DuraTag",
    "High Temp Poly", "Extreme High Temp Poly", "Cold Storage", "LN2 Poly", "Fluorescent HiViz",
    "Magnetic", "Marine Label", "Tamper Evident Void", "Tamper Evident Destructible",
    "Clear Matte Poly", "Metallized Poly", "Metal Detectable", "Embossable Poly",
    "Phosphorescent", "BoldGlo Phosphorescent", "Circuit Board Polyimide", "Nylon Label",
    "Repositional", "Poly Cling", "Conformable Polypropylene", "High Tack White Vinyl",
    "Iron On Tape", "High Tack Colors", "Ultra Aggressive White", "Outdoor Fluorescent Tape",
    "Paper", "Cold Storage Tape 3 White", "DuraTag Colors", "Die Cut Vinyl", "Static Cling",
    "Low Halogen Poly", "Mil 2 Vinyl", "Repositional Vinyl Clear", "High Temp Poly Colors",
    "UL969 Compliant Poly Colors", "Extreme High Temp Circuit Board Tape AutoClavable"};
/* Colour codes 1-88 index printlib's SupplyColors; only the plain ones have a name here. */
static const char *colors[] = {"", "White", "Black", "Light Gray", "Pale Gray", "Gray", "Blue",
    "Green", "Yellow", "Orange", "Red", "Purple", "Brown", "Pink"};
static const char *stripes[] = {"", "White", "Orange", "Maroon", "Blue", "Yellow", "Green",
    "Purple", "Black", "Light Blue", "Violet", "Gray", "Gold", "Silver"};
static const char ribbons[] =
    "Premium Black,Petro,Extreme Chemical Resistant,Premium White,Premium Color,Shrink Tube,Custom";
static const char drivers[] =
    "Continuous,Die Cut,Die Cut Light,Die Cut Mid Light,Die Cut Extra Light,Black Mark,MCTags,"
    "Custom 1,Custom 2,Custom 3";

static int si[20];
static int valid;
static char ribbon[64] = "Premium Black";
static int battery;

static char *copy(const char *s) { return strcpy(malloc(strlen(s) + 1), s); }
static int num(int from, int n) {
    int v = 0;
    while (n--) v = v * 10 + si[from++];
    return v;
}
static int field(int from, int n) { return valid ? num(from, n) : 0; }

void initTrimSupply(const char *buf, int len) {
    int i;
    valid = buf != NULL && len >= 20 && strlen(buf) >= 20;
    for (i = 0; valid && i < 20; i++) {
        valid = buf[i] >= '0' && buf[i] <= '9';
        si[i] = buf[i] - '0';
    }
    valid = valid && num(0, 2) <= 42 && num(2, 2) <= 47 && num(4, 2) <= 88 && num(6, 2) <= 13 &&
            num(9, 2) <= 15 && si[14] <= 7 && num(16, 2) <= 15;
}

int getFormat(void) { return field(0, 2); }
int getMaterialType(void) { return field(2, 2); }
int getColor(void) { return field(4, 2); }
int getSecondaryColor(void) { return field(6, 2); }
int getRollWidthInches(void) { return field(8, 1); }
int getRollWidthFrac(void) { return field(9, 2); }
int getRollLengthFeet(void) { return field(11, 3); }
/* The tag counts the whole roll, so its full length is the roll length. */
int getTagLength(void) { return field(11, 3); }
int getContinuous(void) { return field(14, 1) & 1; }
int getSlit(void) { return (field(14, 1) & 2) / 2; }
int getShockWarning(void) { return (field(14, 1) & 4) / 4; }
int getSecColorWidthInches(void) { return getContinuous() ? field(15, 1) : 0; }
int getSecColorWidthFrac(void) { return getContinuous() ? field(16, 2) : 0; }
int getNonContinuousLengthInt(void) { return getContinuous() ? 0 : field(15, 1); }
int getNonContinuousLengthFrac(void) { return getContinuous() ? 0 : field(16, 2); }
int getNonContiguousGapWidth(void) { return getContinuous() ? 0 : field(18, 2); }

char *getFormatStr(void) { return copy(formats[getFormat()]); }
char *getMaterialTypeStr(void) { return copy(materials[getMaterialType()]); }
char *getColorStr(void) {
    char name[24];
    int c = getColor();
    if (c < (int)(sizeof colors / sizeof *colors)) return copy(colors[c]);
    snprintf(name, sizeof name, "Color %d", c);
    return copy(name);
}
char *getSecColorStr(void) { return copy(stripes[getSecondaryColor()]); }

char *getRibbonStr(void) { return copy(ribbons); }
void setRibbonStr(const char *s) {
    strncpy(ribbon, s ? s : "", sizeof ribbon - 1);
}
char *getDrvStr(void) { return copy(drivers); }

/* The driver follows the media: continuous, black-mark formats, DuraTag lockout tags, else
 * die-cut, lighter for paper. */
char *getDrvName(void) {
    int f = getFormat(), m = getMaterialType();
    if (f == 0) return copy("Not Supported");
    if (getContinuous()) return copy("Continuous");
    if (f == 27) return copy("MCTags");
    if (f == 3) return copy("Black Mark");
    return copy(m == 37 ? "Die Cut Light" : "Die Cut");
}

char *getSIVersion(void) { return copy("1.0 stand-in"); }
void setBatteryState(int state) { battery = state; }
