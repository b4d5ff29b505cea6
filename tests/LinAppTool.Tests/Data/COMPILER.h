/* Types the generated LIN sources use. */
typedef unsigned char uint8;
typedef unsigned short uint16;
