#!/usr/bin/env python3
"""Stand-in for a chain of alarm annunciator panels (a device) on a serial line.

It makes a pseudo-terminal, links the path it is given to it, and answers the requests of the
panels at the given addresses in the native protocol or in MODBUS RTU, as
shared/notes/protocol.md describes. Each panel holds its existence, polarity, sequences, clock,
adjust byte, oscillator flag, logical states, LEDs, outputs, inputs, buzzer and event log; writes
change that state and reads return it.

Lines on standard input drive the alarms:
    raise P A    alarm A (1..96) of panel P goes active
    clear P A    alarm A of panel P normalises
    off P / on P panel P stops / starts answering
    noise P      the next reply on the line arrives with its checksum (or CRC) spoiled
    dump P       prints the panel's state as one JSON line (for tests)

Usage: panel.py PATH [--protocol native|modbus] [--addresses 1,2]
Run it under the pty modem-line library so that the program can open PATH as a serial port.
"""
import argparse
import datetime
import json
import os
import select
import signal
import sys
import time
import tty


def bcd(value):
    return ((value // 10) << 4) | (value % 10)


def unbcd(value):
    return (value >> 4) * 10 + (value & 15)


def bits(flags):
    """96 booleans to 12 bytes, alarm n at bit (n-1) mod 8 of byte (n-1) // 8."""
    out = bytearray(12)
    for n, flag in enumerate(flags):
        if flag:
            out[n // 8] |= 1 << (n % 8)
    return bytes(out)


class Panel:
    def __init__(self):
        self.existence = bytearray(b'\xff' * 12)
        self.polarity = bytearray(b'\xff' * 12)       # 1 = NO, 0 = NC
        self.sequence = [0] * 96
        self.clock_offset = datetime.timedelta(0)
        self.oscillator_disabled = False
        self.control = 0                                # bit 5 flag, bits 4-0 adjust
        self.active = [False] * 96                      # input in alarm
        self.alarmed = [False] * 96                     # logical state (0 = normal)
        self.acknowledged = [False] * 96
        self.output = [False] * 96
        self.buzzer = False
        self.led_test = False
        self.input_test = False
        self.log = []                                   # finished events, newest first
        self.pending = {}                               # alarm -> its entry until rearmed
        self.powered = True

    def now(self):
        return datetime.datetime.now() + self.clock_offset

    def stamp(self, entry, offset):
        t = self.now()
        entry[offset:offset + 3] = bytes([bcd(t.hour), bcd(t.minute), bcd(t.second)])

    def raise_alarm(self, alarm):
        if self.active[alarm]:
            return
        self.active[alarm] = True
        self.alarmed[alarm] = True
        self.acknowledged[alarm] = False
        self.output[alarm] = True
        self.buzzer = True
        if alarm not in self.pending:
            t = self.now()
            entry = bytearray(16)
            entry[0] = alarm
            entry[1], entry[2] = bcd(t.month), bcd(t.day)
            self.stamp(entry, 3)
            entry[15] = self.sequence[alarm]
            self.pending[alarm] = entry

    def clear_alarm(self, alarm):
        if not self.active[alarm]:
            return
        self.active[alarm] = False
        if alarm in self.pending:
            self.stamp(self.pending[alarm], 9)

    def command(self, code):
        if code == 0x0A:
            self.led_test = True
        elif code == 0x0B:
            self.input_test = True
        elif code == 0x0C:
            self.led_test = self.input_test = False
        elif code == 0x0D:                              # acknowledge alarm
            for alarm in range(96):
                if self.alarmed[alarm] and not self.acknowledged[alarm]:
                    self.acknowledged[alarm] = True
                    if alarm in self.pending:
                        self.stamp(self.pending[alarm], 6)
            self.buzzer = False
        elif code == 0x0E:                              # rearm what has normalised
            for alarm in range(96):
                if self.alarmed[alarm] and self.acknowledged[alarm] and not self.active[alarm]:
                    self.alarmed[alarm] = False
                    self.output[alarm] = False
                    # The event is logged once, finished, and never rewritten.
                    if alarm in self.pending:
                        entry = self.pending.pop(alarm)
                        self.stamp(entry, 12)
                        self.log.insert(0, bytes(entry))
                        del self.log[2048:]
        elif code == 0x0F:
            self.buzzer = False

    def masks(self, code):
        """Masks 00-06: LEDs on, fast blink (0 = blinking), slow blink (0 = blinking), outputs,
        inputs (on when the bit differs from polarity), polarity, existence."""
        if code == 0:
            return bits(self.led_test or a for a in self.alarmed)
        if code == 1:
            return bytes(~b & 255 for b in bits(self.alarmed[n] and not self.acknowledged[n] and not self.led_test for n in range(96)))
        if code == 2:
            return bytes(~b & 255 for b in bits(self.alarmed[n] and self.acknowledged[n] and not self.active[n] and not self.led_test for n in range(96)))
        if code == 3:
            return bits(self.output)
        if code == 4:
            on = bits(self.input_test or a for a in self.active)
            return bytes(on[i] ^ self.polarity[i] for i in range(12))
        if code == 5:
            return bytes(self.polarity)
        return bytes(self.existence)

    def clock(self):
        t = self.now()
        seconds = bcd(t.second) | (0x80 if self.oscillator_disabled else 0)
        return bytes([bcd(t.year % 100), bcd(t.month), bcd(t.day), (t.isoweekday() % 7),
                      bcd(t.hour), bcd(t.minute), seconds, self.control])

    def set_clock(self, data):
        year, month, day = 2000 + unbcd(data[0]), unbcd(data[1]), unbcd(data[2])
        t = datetime.datetime(year, month, day, unbcd(data[4]), unbcd(data[5]), unbcd(data[6]))
        self.clock_offset = t - datetime.datetime.now()

    def logical(self, board):
        return bytes(1 if self.alarmed[board * 8 + n] else 0 for n in range(8))

    def event(self, number):
        return self.log[number] if number < len(self.log) else bytes(16)

    def state(self):
        return {'existence': list(self.existence), 'polarity': list(self.polarity),
                'sequence': self.sequence, 'buzzer': self.buzzer, 'led_test': self.led_test,
                'input_test': self.input_test, 'control': self.control,
                'oscillator_disabled': self.oscillator_disabled, 'clock': self.now().isoformat(),
                'alarmed': [n + 1 for n in range(96) if self.alarmed[n]],
                'acknowledged': [n + 1 for n in range(96) if self.acknowledged[n]],
                'log': len(self.log)}


def xor(data):
    out = 0
    for b in data:
        out ^= b
    return out


def crc16(data):
    crc = 0xFFFF
    for b in data:
        crc ^= b
        for _ in range(8):
            crc = (crc >> 1) ^ 0xA001 if crc & 1 else crc >> 1
    return bytes([crc & 255, crc >> 8])


NATIVE_DATA = {0x07: 1, 0x10: 1, 0x11: 1, 0x12: 1, 0x13: 2, 0x14: 2, 0x15: 2, 0x16: 2, 0x17: 7}


def native_frame(buf):
    """Returns (length of a complete request, or None to wait, or 0 to drop a byte)."""
    if buf[0] != 0xAA:
        return 0
    if len(buf) < 3:
        return None
    length = 4 + NATIVE_DATA.get(buf[2], 0)
    return length if len(buf) >= length else None


def native_reply(panels, req):
    if xor(req[:-1]) != req[-1]:
        return None
    panel = panels.get((256 - req[1]) & 255)
    if panel is None or not panel.powered:
        return None
    code, data = req[2], req[3:-1]
    if code <= 0x06:
        out = panel.masks(code)
    elif code == 0x07:
        out = bytes(panel.sequence[data[0] * 8:data[0] * 8 + 8])
    elif code == 0x08:
        out = bytes([2 if panel.buzzer else 0])
    elif code == 0x09:
        out = panel.clock()
    elif code <= 0x0F:
        panel.command(code)
        out = b''
    elif code == 0x10:
        out = panel.logical(data[0])
    elif code == 0x11:
        panel.oscillator_disabled = data[0] == 0xFF
        out = bytes(1)
    elif code == 0x12:
        panel.control = data[0] & 0x3F
        out = bytes(1)
    elif code == 0x13:
        out = panel.event(data[0] | (data[1] << 8))
    elif code == 0x14:
        panel.polarity[data[0]] = data[1]
        out = bytes(2)
    elif code == 0x15:
        panel.existence[data[0]] = data[1]
        out = bytes(2)
    elif code == 0x16:
        panel.sequence[(data[0] & 15) * 8 + (data[0] >> 4)] = data[1]
        out = bytes(2)
    elif code == 0x17:
        panel.set_clock(data)
        out = bytes(8)
    else:
        return None
    frame = bytes(req[:3]) + out
    return frame + bytes([xor(frame)])


def modbus_frame(buf):
    if len(buf) < 2:
        return None
    if buf[1] in (0x02, 0x04, 0x05, 0x06):
        return 8 if len(buf) >= 8 else None
    if buf[1] == 0x10:
        if len(buf) < 7:
            return None
        return 9 + buf[6] if len(buf) >= 9 + buf[6] else None
    return 0


def registers(values):
    return b''.join(bytes([0, v & 255]) for v in values)


def modbus_reply(panels, req):
    if crc16(req[:-2]) != bytes(req[-2:]):
        return None
    panel = panels.get(req[0])
    if panel is None or not panel.powered:
        return None
    fc, start = req[1], (req[2] << 8) | req[3]
    value = (req[4] << 8) | req[5]
    if fc == 0x02 and start % 1000 == 1 and start // 1000 <= 6:
        body = bytes([12]) + panel.masks(start // 1000)
    elif fc == 0x04:
        if 7001 <= start < 7097:
            board = (start - 7001) // 8
            out = registers(panel.sequence[board * 8:board * 8 + 8])
        elif start == 8001:
            out = registers([2 if panel.buzzer else 0])
        elif start == 9001:
            out = registers(panel.clock())
        elif 16001 <= start < 16097:
            out = registers(panel.logical((start - 16001) // 8))
        elif 32001 <= start < 34049:
            out = registers(panel.event(start - 32001))
        else:
            return None
        body = bytes([len(out)]) + out
    elif fc == 0x05:
        if start in (10001, 11001, 12001, 13001, 14001, 15001):
            panel.command(0x0A + (start - 10001) // 1000)
        elif start == 17001:
            panel.oscillator_disabled = value == 0xFF00
        else:
            return None
        return bytes(req)
    elif fc == 0x06:
        if start == 18001:
            panel.control = value & 0x3F
        elif 20001 <= start < 20013:
            panel.polarity[start - 20001] = value & 255
        elif 21001 <= start < 21013:
            panel.existence[start - 21001] = value & 255
        elif 22001 <= start < 22097:
            panel.sequence[start - 22001] = value & 255
        else:
            return None
        return bytes(req)
    elif fc == 0x10 and start == 23001:
        panel.set_clock([req[8 + 2 * n] for n in range(7)])
        return bytes(req[:6]) + crc16(req[:6])
    else:
        return None
    frame = bytes(req[:2]) + body
    return frame + crc16(frame)


def main():
    parser = argparse.ArgumentParser(description='Stand-in annunciator panels on a pty.')
    parser.add_argument('path')
    parser.add_argument('--protocol', choices=['native', 'modbus'], default='native')
    parser.add_argument('--addresses', default='1,2')
    args = parser.parse_args()
    panels = {int(a): Panel() for a in args.addresses.split(',')}
    frame, reply = (native_frame, native_reply) if args.protocol == 'native' else (modbus_frame, modbus_reply)

    # Stopped by a signal (kill, pkill, a closed terminal), it still removes its link.
    signal.signal(signal.SIGTERM, lambda *_: sys.exit(0))
    signal.signal(signal.SIGHUP, lambda *_: sys.exit(0))
    master, slave = os.openpty()
    tty.setraw(master)
    tty.setraw(slave)
    if os.path.lexists(args.path):
        os.remove(args.path)
    os.symlink(os.ttyname(slave), args.path)
    print('ready', args.path, flush=True)
    buf = bytearray()
    lines = b''
    noise = False
    stdin = sys.stdin.fileno()
    inputs = [master, stdin]
    try:
        while True:
            ready, _, _ = select.select(inputs, [], [], 1.0)
            if stdin in ready:
                # Every line that has arrived is handled now, not one per wake-up.
                data = os.read(stdin, 4096)
                if not data:
                    inputs.remove(stdin)
                lines += data
                *complete, lines = lines.split(b'\n')
                for line in complete:
                    words = line.decode().split()
                    if len(words) >= 2 and int(words[1]) in panels:
                        panel = panels[int(words[1])]
                        if words[0] == 'raise':
                            panel.raise_alarm(int(words[2]) - 1)
                        elif words[0] == 'clear':
                            panel.clear_alarm(int(words[2]) - 1)
                        elif words[0] in ('off', 'on'):
                            panel.powered = words[0] == 'on'
                        elif words[0] == 'noise':
                            noise = True
                        elif words[0] == 'dump':
                            print(json.dumps(panel.state()), flush=True)
            if master in ready:
                buf += os.read(master, 4096)
                while buf:
                    length = frame(buf)
                    if length is None:
                        break
                    if length == 0:
                        del buf[0]
                        continue
                    request, buf = bytes(buf[:length]), buf[length:]
                    answer = reply(panels, request)
                    if answer is not None:
                        if noise:
                            answer, noise = answer[:-1] + bytes([answer[-1] ^ 0xFF]), False
                        time.sleep(0.005)
                        os.write(master, answer)
    except (KeyboardInterrupt, SystemExit):
        pass
    finally:
        os.remove(args.path)


if __name__ == '__main__':
    main()
