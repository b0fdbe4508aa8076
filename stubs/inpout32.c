/* Stand-in for inpout32.dll, the parallel-port driver that BajoNivel.vb declares (Inp32, Out32),
   and a plain stand-in for the device behind the first parallel port: one AVR chip in serial
   programming mode, wired as Comunicacion.vb drives it.
   Data port 378h: bit 7 SCK, bit 5 MOSI. Control port 37Ah: bit 3 set holds RESET low.
   Status port 379h: bit 6 MISO. Which chip is on the port is the environment variable AVR_CHIP,
   read each time RESET goes low: one of Form1's chip choices ("AVR 8k" when unset); any other
   value leaves the port with no chip. Built as libinpout32.so, where Mono looks for "inpout32.dll". */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

struct model { const char *name; int flash_words, page_words, eeprom_bytes; };

static const struct model models[] = {
    {"AVR 8k", 4096, 0, 512},
    {"AT-Mega 8k", 4096, 32, 512},
    {"AT-Mega 16k", 8192, 64, 512},
    {"AT-Mega 32k", 16384, 64, 1024},
    {"AT-Mega 64k", 32768, 128, 2048},
};

static const struct model *chip;        /* NULL: no chip answers */
static uint16_t flash[32768], page[128];
static uint8_t eeprom[2048], fuse_low, fuse_high, fuse_extended, lock_bits;
static int data_port, control_port, miso, enabled, bits_in;
static uint8_t instruction[4], answer;

static void erase(void)
{
    int i;

    for (i = 0; i < 32768; i++) flash[i] = 0xFFFF;
    for (i = 0; i < 128; i++) page[i] = 0xFFFF;
    memset(eeprom, 0xFF, sizeof eeprom);
    lock_bits = 0xFF;
}

static void reset_low(void)
{
    const char *name = getenv("AVR_CHIP");
    const struct model *found = NULL;
    size_t i;

    if (name == NULL) name = "AVR 8k";
    for (i = 0; i < sizeof models / sizeof models[0]; i++)
        if (strcmp(name, models[i].name) == 0) found = &models[i];
    if (found != NULL && found != chip) {
        erase();
        fuse_low = fuse_high = fuse_extended = 0xFF;
    }
    chip = found;
}

static int word_address(void)
{
    return ((instruction[1] << 8) | instruction[2]) % chip->flash_words;
}

/* The byte a read instruction answers during its fourth byte; -1 for any other instruction. */
static int read_data(void)
{
    uint8_t op = instruction[0], sub = instruction[1];

    if (!enabled) return -1;
    if (op == 0x20) return flash[word_address()] & 0xFF;
    if (op == 0x28) return flash[word_address()] >> 8;
    if (op == 0xA0) return eeprom[((instruction[1] << 8) | instruction[2]) % chip->eeprom_bytes];
    if (op == 0x50 && sub == 0x00) return fuse_low;
    if (op == 0x58 && sub == 0x08) return fuse_high;
    if (op == 0x50 && sub == 0x08) return fuse_extended;
    if (op == 0x58 && sub == 0x00) return lock_bits;
    if (op == 0x38) return 0x80;
    return -1;
}

static void execute(void)
{
    uint8_t op = instruction[0], sub = instruction[1], value = instruction[3];
    int address, base, i;

    if (op == 0xAC && sub == 0x53) enabled = 1;
    if (!enabled) return;
    if (op == 0xAC) {
        if (sub == 0x80) erase();
        if (sub == 0xA0) fuse_low = value;
        if (sub == 0xA8) fuse_high = value;
        if (sub == 0xA4) fuse_extended = value;
        if (sub == 0xE0) lock_bits = value;
    } else if (op == 0x40 || op == 0x48) {
        uint16_t *word = chip->page_words == 0 ? &flash[word_address()]
                                               : &page[word_address() % chip->page_words];
        *word = op == 0x40 ? (*word & 0xFF00) | value : (*word & 0x00FF) | (value << 8);
    } else if (op == 0x4C && chip->page_words != 0) {
        base = word_address() / chip->page_words * chip->page_words;
        for (i = 0; i < chip->page_words; i++) {
            flash[base + i] = page[i];
            page[i] = 0xFFFF;
        }
    } else if (op == 0xC0) {
        address = ((instruction[1] << 8) | instruction[2]) % chip->eeprom_bytes;
        eeprom[address] = value;
    }
}

/* SCK rising edge: the chip takes MOSI and puts its answer bit on MISO. */
static void clock_edge(int mosi)
{
    int byte = bits_in / 8, bit = 7 - bits_in % 8, data;

    if (bit == 7) {
        if (byte < 2) answer = 0;
        else if (byte == 2) answer = instruction[1];
        else answer = (data = read_data()) >= 0 ? (uint8_t)data : instruction[2];
        instruction[byte] = 0;
    }
    miso = (answer >> bit) & 1;
    instruction[byte] = (uint8_t)((instruction[byte] << 1) | mosi);
    if (++bits_in == 32) {
        execute();
        bits_in = 0;
    }
}

void Out32(int port, int value)
{
    if (port == 0x37A) {
        if ((value & 0x08) != (control_port & 0x08)) {
            if (value & 0x08) reset_low();
            enabled = 0;
            bits_in = 0;
        }
        control_port = value;
    } else if (port == 0x378) {
        if (chip != NULL && (control_port & 0x08) && !(data_port & 0x80) && (value & 0x80))
            clock_edge((value >> 5) & 1);
        data_port = value;
    }
}

int Inp32(int port)
{
    if (port == 0x379) return chip != NULL && miso ? 0x40 : 0;
    if (port == 0x378) return data_port;
    if (port == 0x37A) return control_port;
    return 0xFF;
}
